Namespace Global.cntFkeyPanel

    ''' <summary>
    ''' The function-key panel: twelve keys, first row F1-F12 (indices 1-12), the second row (13-24) while
    ''' Shift is held; a message line and a progress bar below them.
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' Raised with a key index from 1 to 24, and only for a key whose mcntFPintF_FUNC entry is
        ''' True. A click maps the button through the row currently shown. cntFkey_Down_Chk maps it
        ''' through Shift.
        ''' </summary>
        Public Event cntFkey_Down(ByVal intI As Integer)
        ''' <summary>
        ''' True on mouse down and False on mouse leave. The index is mapped through the row shown
        ''' at that moment, as for clicks.
        ''' </summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        ''' <summary>
        ''' Each of these arrays has 25 slots, 0 to 24, and cntsubFP_Disp reads only slots 1 to 24.
        ''' Changing them has no visible effect until cntsubFP_Disp(1) or (2) redraws the buttons.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>
        ''' Two slots: (0) is the total and (1) is the count done. Only mode 6 of cntsubFP_Disp
        ''' reads them.
        ''' </summary>
        Public mcntFPintPbar(1) As Integer
        Public btn12 As Button

        ''' <summary>
        ''' There are 13 slots; slot 0 stays empty. Each button sits at the slot equal to its Tag,
        ''' its column from 1 to 12.
        ''' </summary>
        Private ReadOnly mbtnKey(12) As Button
        Private ReadOnly mlblMsg As New Label With {.BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly mpbrBar As New ProgressBar With {.Visible = False}
        Private mintRow As Integer = 1      ' 1: first row shown, 2: second row

        Public Sub New()
            Size = New Size(1012, 100)
            For intI As Integer = 1 To 12
                ' The keys are spaced 84 pixels apart, with an extra 4 pixels after every group of
                ' four. For example, F5 (intI = 5) gets x = 4 + 4*84 + 1*4 = 344.
                Dim btn As New Button With {.Tag = intI, .TabStop = False, .FlatStyle = FlatStyle.Flat,
                    .Location = New Point(4 + (intI - 1) * 84 + ((intI - 1) \ 4) * 4, 4), .Size = New Size(80, 50)}
                AddHandler btn.Click, AddressOf btnKey_Click
                ' The lambda reads the Tag and the current row when the event fires, not when it
                ' is attached. A row switch therefore changes the reported index without rewiring.
                AddHandler btn.MouseDown, Sub(s, e) RaiseEvent cntFkey_Mouse(True, fncKeyIndex(CInt(CType(s, Button).Tag)))
                AddHandler btn.MouseLeave, Sub(s, e) RaiseEvent cntFkey_Mouse(False, fncKeyIndex(CInt(CType(s, Button).Tag)))
                mbtnKey(intI) = btn
                Controls.Add(btn)
            Next
            btn12 = mbtnKey(12)
            mlblMsg.SetBounds(4, 60, 760, 30)
            mpbrBar.SetBounds(770, 62, 236, 26)
            Controls.Add(mlblMsg)
            Controls.Add(mpbrBar)
        End Sub

        ''' <summary>
        ''' Turns a column (1 to 12) into an array index. In row 2, column 3 gives 15; in row 1 it
        ''' stays 3.
        ''' </summary>
        Private Function fncKeyIndex(ByVal intKey As Integer) As Integer
            Return If(mintRow = 2, intKey + 12, intKey)
        End Function

        ''' <summary>Clears every key.</summary>
        Public Sub mcntFP_Init()
            ' Resets all 25 slots, including 0. It leaves mcntFPintPbar and the screen untouched,
            ' so call cntsubFP_Disp afterwards to see the change.
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1: first row, 2: second row, 5: the message, 6: the progress (Pbar(0) total, (1) done).</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            ' Any mode other than 1, 2, 5 or 6 does nothing.
            Select Case intMode
                Case 1, 2
                    ' The row is stored before the loop so that fncKeyIndex, and later clicks, use
                    ' this row's entries.
                    mintRow = intMode
                    For intI As Integer = 1 To 12
                        Dim intIdx = fncKeyIndex(intI)
                        With mbtnKey(intI)
                            .Text = mcntFPstrL_NAME(intIdx) & vbNewLine & mcntFPstrB_NAME(intIdx)
                            .BackColor = mcntFPcolBColor(intIdx)
                            .ForeColor = mcntFPcolFColor(intIdx)
                            ' A key without its flag is shown disabled. btnKey_Click checks the
                            ' flag again as well.
                            .Enabled = mcntFPintF_FUNC(intIdx)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
                Case 6
                    ' The bar is hidden while the total is 0 or less.
                    mpbrBar.Visible = mcntFPintPbar(0) > 0
                    ' Maximum is never below 1, even when the total is 0 or negative.
                    mpbrBar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    ' Done is clamped into 0..Maximum, because ProgressBar rejects a Value outside
                    ' its range. For example, total 50 and done 70 gives Value 50, and done -3
                    ' gives 0.
                    mpbrBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbrBar.Maximum)
                    mpbrBar.Refresh()
            End Select
        End Sub

        ''' <summary>A function key was pressed: raises cntFkey_Down for an enabled key (+12 with Shift).</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' Control.ModifierKeys reads the keyboard as it is at this call, so F3 with Shift held
            ' becomes 15. This works independently of the row currently shown.
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then intKey += 12
            ' An index outside 1 to 24 is dropped before it can index the array.
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Sub btnKey_Click(sender As Object, e As EventArgs)
            ' A click follows the row on screen, not the Shift state.
            Dim intIdx = fncKeyIndex(CInt(CType(sender, Button).Tag))
            If mcntFPintF_FUNC(intIdx) Then RaiseEvent cntFkey_Down(intIdx)
        End Sub
    End Class

End Namespace

Namespace Global.cntHaedPanel

    ''' <summary>
    ''' The header: program id and version on top, store, terminal, staff and printer, and the title
    ''' (mcntHP_NAME(0)) large below.
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' There are twelve slots. Slot 0 is the title and slot 2 the version; slots 1 and 3 to 11
        ''' make up the info line.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblTitle As New Label With {.TextAlign = ContentAlignment.MiddleCenter,
            .Font = New Font(SystemFonts.DefaultFont.FontFamily, 18, FontStyle.Bold)}
        Private ReadOnly mlblInfo As New Label With {.TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly mlblVer As New Label With {.TextAlign = ContentAlignment.MiddleRight}

        Public Sub New()
            Size = New Size(1012, 96)
            BackColor = Color.SteelBlue
            ForeColor = Color.White
            mlblInfo.SetBounds(8, 8, 700, 24)
            mlblVer.SetBounds(712, 8, 292, 24)
            mlblTitle.SetBounds(8, 40, 996, 48)
            Controls.AddRange(New Control() {mlblInfo, mlblVer, mlblTitle})
        End Sub

        ''' <summary>
        ''' Only clears the texts; mcntHP_Disp must follow to show them.
        ''' </summary>
        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblVer.Text = mcntHP_NAME(2)
            ' The parts are joined with two spaces: 3+4, 5+6 and 7+8 are glued without a gap, and
            ' 9 follows 8 after one space. Empty slots still leave their separators, so with only
            ' slot 1 set the line ends in trailing spaces.
            mlblInfo.Text = String.Join("  ", {mcntHP_NAME(1), mcntHP_NAME(3) & mcntHP_NAME(4), mcntHP_NAME(5) & mcntHP_NAME(6),
                mcntHP_NAME(7) & mcntHP_NAME(8) & " " & mcntHP_NAME(9), mcntHP_NAME(10), mcntHP_NAME(11)})
        End Sub
    End Class

End Namespace

Namespace Global.NnsTextBox

    ''' <summary>
    ''' The input box: dates (yyyymmdd or yyyy/MM/dd, shown as yyyy/MM/dd) or numbers within
    ''' NnsMinValue..NnsMaxValue with at most NnsDecimal decimals, checked on leaving; Enter moves on;
    ''' the text is selected on entry.
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            英数
        End Enum

        ''' <summary>
        ''' 日付 switches fncCheck to date parsing; any other mode checks a number.
        ''' </summary>
        Public Enum USE_MODE
            日付
            半角のみ
        End Enum

        ''' <summary>Switched off while a key that leaves the screen (end, cancel) is pressed.</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsCharMode As CHAR_MODE
        ''' <summary>
        ''' The number of decimals allowed; 0 accepts whole numbers only.
        ''' </summary>
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        ''' <summary>
        ''' Set by every check on leaving; True means the last text was refused.
        ''' </summary>
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        ''' <summary>
        ''' With these defaults there is no bound unless one is set.
        ''' </summary>
        Public Property NnsMaxValue As Decimal = Decimal.MaxValue
        Public Property NnsMinValue As Decimal = Decimal.MinValue
        Public Property NnsMode As USE_MODE = USE_MODE.半角のみ
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Protected Overrides Sub OnValidating(e As System.ComponentModel.CancelEventArgs)
            MyBase.OnValidating(e)
            ' The check runs only while both the box's own flag and the shared flag are True.
            If Not (NnsExitCheck AndAlso NnsExitCheckSh) Then Return
            NnsErrValue = Not fncCheck()
            If NnsErrValue Then
                MsgBox(NnsMsg)
                ' Cancelling keeps the focus in the box until the text passes.
                e.Cancel = True
            End If
        End Sub

        ''' <summary>Checks the text and puts it in its shown form; False when it is refused.</summary>
        Private Function fncCheck() As Boolean
            Dim strText As String = Text.Trim
            ' Empty or blank text is replaced by NnsDefault, which is accepted without being
            ' checked.
            If strText = "" Then
                Text = NnsDefault
                Return True
            End If
            If NnsMode = USE_MODE.日付 Then
                Dim dtm As Date
                ' Slashes are dropped, so both typed forms pass. "2026/01/05" gives 20260105 and
                ' is shown as 2026/01/05, while "2026/1/5" gives six digits and is refused.
                Dim strDigits = strText.Replace("/", "")
                ' TryParseExact also refuses dates that do not exist, such as 20260230.
                If strDigits.Length <> 8 OrElse Not Date.TryParseExact(strDigits, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtm) Then Return False
                Text = Format(dtm, "yyyy/MM/dd")
                Return True
            End If
            Dim decValue As Decimal
            ' A value must equal itself rounded to NnsDecimal places. With 2 decimals, "1.20"
            ' passes and "1.234" is refused. Numeric text is left as typed.
            If Not Decimal.TryParse(strText, decValue) OrElse decValue <> Math.Round(decValue, NnsDecimal) Then Return False
            ' Both bounds are inclusive.
            Return decValue >= NnsMinValue AndAlso decValue <= NnsMaxValue
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Return AndAlso NnsNextFocus Then
                ' SuppressKeyPress keeps the Enter key from reaching the box itself.
                e.SuppressKeyPress = True
                ' Moves forward to the next tab-stop control, wrapping at the end. Leaving the box
                ' triggers OnValidating, which may cancel and keep the focus here.
                Parent.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub
    End Class

End Namespace
