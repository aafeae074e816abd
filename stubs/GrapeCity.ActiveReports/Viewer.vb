' Stand-in for the report engine (GrapeCity ActiveReports): the Windows Forms viewer, showing one page
' of a SectionDocument at a time with previous/next and "page n / m".

Namespace Viewer.Win

    Public Class Viewer
        Inherits UserControl

        Private ReadOnly mTool As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly mBtnPrev As New ToolStripButton("◀ 前頁") With {.ToolTipText = "前のページ (PageUp)"}
        Private ReadOnly mLblPage As New ToolStripLabel("0 / 0")
        Private ReadOnly mBtnNext As New ToolStripButton("次頁 ▶") With {.ToolTipText = "次のページ (PageDown)"}
        Private ReadOnly mPanel As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private ReadOnly mPic As New PageBox With {.Location = New Point(10, 10)}

        Private mDocument As SectionDocument
        Private mPage As Integer = 1

        Public Sub New()
            mTool.Items.AddRange(New ToolStripItem() {mBtnPrev, mLblPage, mBtnNext})
            mPanel.Controls.Add(mPic)
            Controls.Add(mPanel)
            Controls.Add(mTool)
            AddHandler mBtnPrev.Click, Sub() CurrentPage = mPage - 1
            AddHandler mBtnNext.Click, Sub() CurrentPage = mPage + 1
            ShowPage()
        End Sub

        Public Sub LoadDocument(document As SectionDocument)
            mDocument = document
            mPage = 1
            ShowPage()
        End Sub

        ''' <summary>The page shown, from 1; values outside the document are brought inside it.</summary>
        Public Property CurrentPage As Integer
            Get
                Return mPage
            End Get
            Set(value As Integer)
                mPage = Math.Max(1, Math.Min(value, PageCount))
                ShowPage()
            End Set
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return If(mDocument Is Nothing, 0, mDocument.Pages.Count)
            End Get
        End Property

        Private Sub ShowPage()
            Dim intCount = PageCount
            mLblPage.Text = If(intCount = 0, "0 / 0", mPage & " / " & intCount)
            mBtnPrev.Enabled = mPage > 1
            mBtnNext.Enabled = mPage < intCount
            mPanel.AutoScrollPosition = New Point(0, 0)
            ' Each page is shown as a 96 dpi bitmap at its own size with no zoom, unlike the
            ' ActiveReports viewer, which can zoom and print.
            mPic.SetImage(If(intCount = 0, Nothing, mDocument.Pages(mPage - 1).ToBitmap(96)))
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.PageUp : CurrentPage = mPage - 1 : Return True
                Case Keys.PageDown : CurrentPage = mPage + 1 : Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then mPic.SetImage(Nothing)
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>Shows one page bitmap at its own size; it owns the bitmap.</summary>
    Friend Class PageBox
        Inherits Control

        Private mImage As Bitmap

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
            BackColor = Color.White
        End Sub

        Public Sub SetImage(bmp As Bitmap)
            If mImage IsNot Nothing Then mImage.Dispose()
            mImage = Nothing
            If bmp IsNot Nothing Then
                ' A 32-bit copy: Mono draws 24-bit bitmaps on screen as blank.
                mImage = New Bitmap(bmp)
                bmp.Dispose()
            End If
            Size = If(mImage Is Nothing, Size.Empty, mImage.Size)
            Visible = mImage IsNot Nothing
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If mImage IsNot Nothing Then e.Graphics.DrawImage(mImage, New Rectangle(0, 0, mImage.Width, mImage.Height))
        End Sub
    End Class

End Namespace
