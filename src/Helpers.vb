''' <summary>Small shared helpers of the screen: staff list, codes typed as text, printer, calendar.</summary>
Module ModHelpers

    ''' <summary>The company's staff (CD, NM) in code order, as the staff combo lists them.</summary>
    Public gdtbTANTO As DataTable

    ''' <summary>Fills gdtbTANTO and the combo with the staff, one item per row in the same order.</summary>
    Public Sub subMF_Index_Get_Tanto(ByVal cboTarget As ComboBox)
        gdtbTANTO = New DataTable
        gdtbTANTO.Columns.Add("CD", GetType(Long))
        gdtbTANTO.Columns.Add("NM", GetType(String))
        Dim objCmd As New OracleCommand With {
            .CommandText = "SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA ORDER BY CD",
            .Connection = gobjCommDB.mcnnMate}
        objCmd.Parameters.Add("KAISYA", gintIni会社)
        Dim objReader = objCmd.ExecuteReader()
        Do While objReader.Read()
            gdtbTANTO.Rows.Add(CLng(objReader("CD")), objReader("NM").ToString)
        Loop
        objReader.Close()

        cboTarget.Items.Clear()
        For Each dtrRow As DataRow In gdtbTANTO.Rows
            cboTarget.Items.Add(Format(dtrRow("CD"), "####0") & " " & dtrRow("NM").ToString)
        Next
    End Sub

    ''' <summary>The NM of the row whose CD is lngCd, or an empty string.</summary>
    Public Function fncGetNM_MyTable(ByVal dtbTable As DataTable, ByVal lngCd As Long) As String
        For Each dtrRow As DataRow In dtbTable.Rows
            If CLng(dtrRow("CD")) = lngCd Then Return dtrRow("NM").ToString
        Next
        Return ""
    End Function

    ''' <summary>A code or date typed as text as a number: "2026/12/01" gives 20261201, text that is no number 0.</summary>
    Public Function fncCheck_CInt(ByVal strText As String) As Integer
        Dim strDigits As String = Replace(strText, "/", "").Trim
        If strDigits = "" OrElse Not IsNumeric(strDigits) Then Return 0
        Return CInt(strDigits)
    End Function

    ''' <summary>The printer name when it is installed, else the default printer's name.</summary>
    Public Function fncCheckPrinter(ByVal strPrinter As String) As String
        For Each strName As String In PrinterSettings.InstalledPrinters
            If strName = strPrinter Then Return strName
        Next
        Return New PrinterSettings().PrinterName
    End Function

    ''' <summary>Opens the calendar on the box's date; a picked day goes into the box as yyyy/MM/dd.</summary>
    Public Sub subShowCalendar(ByVal txtBox As TextBox)
        Using frm As New FrmMCalendar.mFrmMCalendar
            If IsDate(txtBox.Text) Then frm.mdtmDate = CDate(txtBox.Text)
            If frm.ShowDialog() = DialogResult.OK Then txtBox.Text = Format(frm.mdtmDate, "yyyy/MM/dd")
        End Using
    End Sub

    ''' <summary>Makes a form a fixed-size dialog centred on its owner.</summary>
    Public Sub subInitDialog(ByVal frm As Form, ByVal sizClient As Size)
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.StartPosition = FormStartPosition.CenterParent
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        frm.ClientSize = sizClient
    End Sub

End Module

Partial Public Class ProductAnalysisForm

    ''' <summary>Enables or disables the whole window (while the price-change program runs).</summary>
    Private Sub SetFormEnabled(ByVal blnEnabled As Boolean)
        Me.Enabled = blnEnabled
    End Sub

End Class

Namespace Global.FrmMCalendar

    ''' <summary>The calendar: a click on a day, or Enter, picks it; Esc cancels.</summary>
    Public Class mFrmMCalendar
        Inherits Form

        Public mdtmDate As Date = Today
        Private WithEvents calMonth As New MonthCalendar With {.MaxSelectionCount = 1}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            KeyPreview = True
            Text = "カレンダー"
            Controls.Add(calMonth)
            ClientSize = calMonth.Size
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            calMonth.SetDate(mdtmDate)
            MyBase.OnLoad(e)
        End Sub

        Private Sub calMonth_DateSelected(sender As Object, e As DateRangeEventArgs) Handles calMonth.DateSelected
            mdtmDate = e.Start
            DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If e.KeyCode = Keys.Return Then
                mdtmDate = calMonth.SelectionStart
                DialogResult = DialogResult.OK
            ElseIf e.KeyCode = Keys.Escape Then
                DialogResult = DialogResult.Cancel
            End If
            MyBase.OnKeyDown(e)
        End Sub
    End Class

End Namespace
