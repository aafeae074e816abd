' Stand-in for the report engine (GrapeCity ActiveReports): the Windows Forms viewer, showing one page
' of a SectionDocument at a time with previous/next, "page n / m" and zoom.

Namespace Viewer.Win

    Public Class Viewer
        Inherits UserControl

        Private ReadOnly mTool As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly mBtnFirst As New ToolStripButton("|◀") With {.ToolTipText = "先頭ページ"}
        Private ReadOnly mBtnPrev As New ToolStripButton("◀ 前頁") With {.ToolTipText = "前のページ (PageUp)"}
        Private ReadOnly mLblPage As New ToolStripLabel("0 / 0")
        Private ReadOnly mBtnNext As New ToolStripButton("次頁 ▶") With {.ToolTipText = "次のページ (PageDown)"}
        Private ReadOnly mBtnLast As New ToolStripButton("▶|") With {.ToolTipText = "最終ページ"}
        Private ReadOnly mCboZoom As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .AutoSize = False, .Width = 70}
        Private ReadOnly mPanel As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private ReadOnly mPic As New PageBox With {.Location = New Point(10, 10)}
        Private ReadOnly mZooms As Single() = {0.5F, 0.75F, 1.0F, 1.25F, 1.5F, 2.0F}

        Private mDocument As SectionDocument
        Private mPage As Integer = 1
        Private mZoom As Single = 1.0F

        Public Sub New()
            For Each z In mZooms
                mCboZoom.Items.Add(CInt(z * 100) & "%")
            Next
            mCboZoom.SelectedIndex = Array.IndexOf(mZooms, 1.0F)
            mTool.Items.AddRange(New ToolStripItem() {mBtnFirst, mBtnPrev, mLblPage, mBtnNext, mBtnLast, New ToolStripSeparator, mCboZoom})
            mPanel.Controls.Add(mPic)
            Controls.Add(mPanel)
            Controls.Add(mTool)
            AddHandler mBtnFirst.Click, Sub() CurrentPage = 1
            AddHandler mBtnPrev.Click, Sub() CurrentPage = mPage - 1
            AddHandler mBtnNext.Click, Sub() CurrentPage = mPage + 1
            AddHandler mBtnLast.Click, Sub() CurrentPage = PageCount
            AddHandler mCboZoom.SelectedIndexChanged, Sub() Zoom = mZooms(mCboZoom.SelectedIndex)
            ShowPage()
        End Sub

        Public Sub LoadDocument(document As SectionDocument)
            mDocument = document
            mPage = 1
            ShowPage()
        End Sub

        Public Property Document As SectionDocument
            Get
                Return mDocument
            End Get
            Set(value As SectionDocument)
                LoadDocument(value)
            End Set
        End Property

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

        ''' <summary>1 is 100% (96 pixels to the inch).</summary>
        Public Property Zoom As Single
            Get
                Return mZoom
            End Get
            Set(value As Single)
                mZoom = Math.Max(0.1F, Math.Min(value, 4.0F))
                ShowPage()
            End Set
        End Property

        Private Sub ShowPage()
            Dim intCount = PageCount
            mLblPage.Text = If(intCount = 0, "0 / 0", mPage & " / " & intCount)
            mBtnFirst.Enabled = mPage > 1
            mBtnPrev.Enabled = mPage > 1
            mBtnNext.Enabled = mPage < intCount
            mBtnLast.Enabled = mPage < intCount
            mPanel.AutoScrollPosition = New Point(0, 0)
            mPic.SetImage(If(intCount = 0, Nothing, mDocument.Pages(mPage - 1).ToBitmap(96 * mZoom)))
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.PageUp : CurrentPage = mPage - 1 : Return True
                Case Keys.PageDown : CurrentPage = mPage + 1 : Return True
                Case Keys.Home Or Keys.Control : CurrentPage = 1 : Return True
                Case Keys.End Or Keys.Control : CurrentPage = PageCount : Return True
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
