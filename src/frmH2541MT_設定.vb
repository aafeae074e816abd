''' <summary>
''' The settings of this screen's definition file INI\H2541MT_商品分析管理表.xml: the printer. 保存 writes
''' the file; the next start uses it.
''' </summary>
Public Class frmH2541MT_設定
    Inherits Form

    ''' <summary>
    ''' The path is built from gstrAPL_PATH when the form is constructed, so that value must be set
    ''' before New. OnLoad reads this file, and 保存 rewrites the whole of it.
    ''' </summary>
    Private ReadOnly mstrFile As String = gstrAPL_PATH & "\INI\H2541MT_商品分析管理表.xml"
    ''' <summary>
    ''' XmlSerializer ignores elements that XmlData does not model. Saving writes back only what
    ''' XmlData holds.
    ''' </summary>
    Private ReadOnly mSerializer As New Xml.Serialization.XmlSerializer(GetType(ProductAnalysisForm.XmlData))
    ''' <summary>
    ''' The same Shift_JIS encoding is used to read and to write, so the file keeps its encoding.
    ''' </summary>
    Private ReadOnly mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private mXml画面定義 As ProductAnalysisForm.XmlData

    Private ReadOnly cboPrinter As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly btnSave As New Button With {.Text = "保存"}
    Private ReadOnly btnCancel As New Button With {.Text = "戻る", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        subInitDialog(Me, New Size(400, 110))
        Text = "設定"
        Dim lblPrinter As New Label With {.Text = "ﾌﾟﾘﾝﾀｰ:", .TextAlign = ContentAlignment.MiddleRight}
        lblPrinter.SetBounds(8, 16, 80, 24)
        cboPrinter.SetBounds(92, 16, 300, 24)
        btnSave.SetBounds(228, 70, 80, 30)
        btnCancel.SetBounds(312, 70, 80, 30)
        Controls.AddRange(New Control() {lblPrinter, cboPrinter, btnSave, btnCancel})
        CancelButton = btnCancel
        AddHandler btnSave.Click, AddressOf btnSave_Click
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        Using sr As New IO.StreamReader(mstrFile, mShift_JIS)
            mXml画面定義 = CType(mSerializer.Deserialize(sr), ProductAnalysisForm.XmlData)
        End Using
        ' The leading empty item means no printer is named. A null or blank saved value selects
        ' it.
        cboPrinter.Items.Add("")
        For Each strName As String In PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(strName)
        Next
        ' The saved name is trimmed before matching, so " X " selects an installed printer named
        ' "X".
        cboPrinter.SelectedItem = If(mXml画面定義.Xmlプリンター, "").Trim
        MyBase.OnLoad(e)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        ' The empty item saves as an empty name. If no item is selected at all, CStr gives
        ' Nothing.
        mXml画面定義.Xmlプリンター = CStr(cboPrinter.SelectedItem)
        ' Append = False replaces the file instead of adding to it.
        Using sw As New IO.StreamWriter(mstrFile, False, mShift_JIS)
            mSerializer.Serialize(sw, mXml画面定義)
        End Using
        ' Closes the modal dialog with OK. 戻る returns Cancel and writes nothing.
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>Shows a product picture large.</summary>
Public Class ImageViewer
    Inherits Form

    Private ReadOnly picImage As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}

    Public Sub New()
        StartPosition = FormStartPosition.CenterParent
        ' KeyPreview lets the form receive Escape even while the picture box has focus.
        KeyPreview = True
        Text = "画像"
        ClientSize = New Size(800, 600)
        Controls.Add(picImage)
    End Sub

    Public Property Image As Image
        Get
            Return picImage.Image
        End Get
        Set(value As Image)
            picImage.Image = value
        End Set
    End Property

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then Close()
        MyBase.OnKeyDown(e)
    End Sub
End Class
