''' <summary>
''' The ticked-list dialog the selection forms share: the rows in a list with tick boxes, 確定 (OK) and
''' 戻る (cancel). OK sets mblnOutFlag; cancel leaves it False and the rows as they were.
''' </summary>
Public Class mFrm選択Base
    Inherits Form

    ''' <summary>
    ''' Reset at each OnLoad and set True only by btnOK_Click, so after the dialog closes the caller
    ''' reads it to tell OK from cancel or from closing the window.
    ''' </summary>
    Public mblnOutFlag As Boolean
    ''' <summary>
    ''' Set by the caller before showing the dialog; OnLoad puts it in front of "選択" to make the
    ''' window title.
    ''' </summary>
    Public mstr名称 As String = ""

    ''' <summary>
    ''' The items are added in the order of the form's row array, and each subSaveRows reads the
    ''' ticks back by index, so item i always belongs to row i.
    ''' </summary>
    Protected ReadOnly lstSelect As New CheckedListBox With {.CheckOnClick = True, .IntegralHeight = False}
    Private ReadOnly btnOK As New Button With {.Text = "確定"}
    ''' <summary>
    ''' A button with DialogResult Cancel closes the modal dialog without running any handler, so
    ''' subSaveRows is skipped and the rows keep their earlier ticks.
    ''' </summary>
    Private ReadOnly btnCancel As New Button With {.Text = "戻る", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        subInitDialog(Me, New Size(360, 440))
        lstSelect.SetBounds(8, 8, 344, 384)
        btnOK.SetBounds(188, 400, 80, 30)
        btnCancel.SetBounds(272, 400, 80, 30)
        Controls.AddRange(New Control() {lstSelect, btnOK, btnCancel})
        ' With AcceptButton set, Enter runs btnOK_Click just as a click does.
        AcceptButton = btnOK
        CancelButton = btnCancel
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        mblnOutFlag = False
        Text = mstr名称 & "選択"
        ' The list is cleared before subLoadRows so it holds only the items about to be added,
        ' which keeps item indices equal to row indices.
        lstSelect.Items.Clear()
        subLoadRows()
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>Fills lstSelect from the form's rows (loading them from the master first when needed).</summary>
    Protected Overridable Sub subLoadRows()
    End Sub

    ''' <summary>Copies the ticks back into the form's rows.</summary>
    Protected Overridable Sub subSaveRows()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        ' The ticks are copied into the rows before the flag and DialogResult are set; setting
        ' DialogResult on a modal form closes it.
        subSaveRows()
        mblnOutFlag = True
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Adds one list line "code name" with its tick.</summary>
    Protected Sub subAddItem(ByVal strCd As String, ByVal strNm As String, ByVal blnChecked As Boolean)
        ' The text is for display only and is never parsed back. With code "12" and name "A" the
        ' line reads "12  A".
        lstSelect.Items.Add(strCd & "  " & strNm, blnChecked)
    End Sub

    ''' <summary>The code and name rows of a query; values bind to :P0, :P1...</summary>
    Protected Shared Function fncReadRows(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal ParamArray objValues() As Object) As List(Of Object())
        ' The i-th value gets the parameter name "P" & i, which matches the :P<i> placeholders the
        ' callers write in the SQL in the same order.
        Dim objCmd As New OracleCommand With {.CommandText = strSQL, .Connection = cnn}
        For intI As Integer = 0 To objValues.Length - 1
            objCmd.Parameters.Add("P" & intI, objValues(intI))
        Next
        Dim lstRows As New List(Of Object())
        Dim objReader = objCmd.ExecuteReader()
        Do While objReader.Read()
            ' Only the first two columns are read, as code and name, and the rows keep the query's
            ' order.
            lstRows.Add(New Object() {objReader(0), objReader(1)})
        Loop
        objReader.Close()
        Return lstRows
    End Function

    ''' <summary>The code and name of a code master (KAISYA, CD, NM) within a code range, in code order.</summary>
    Protected Shared Function fncMasterRows(ByVal cnn As OracleConnection, ByVal strTable As String, ByVal lngFrom As Long, ByVal lngTo As Long) As List(Of Object())
        ' The company is bound as :P0 and the range as :P1 and :P2. BETWEEN includes both ends, so
        ' a range of 1 to 999 lists codes 1 through 999.
        Return fncReadRows(cnn, "SELECT CD, NM FROM " & strTable & " WHERE KAISYA = :P0 AND CD BETWEEN :P1 AND :P2 ORDER BY CD", gintIni会社, lngFrom, lngTo)
    End Function
End Class

''' <summary>A selectable code row of the store, department, season, supplier and maker dialogs.</summary>
Public Structure 選択Data
    ''' <summary>
    ''' subSave sets all three flags to the same tick, and subLoad copies the name into strTNM and
    ''' strBNM, so the three pairs only differ if other code changes them.
    ''' </summary>
    Public blnTSEL As Boolean
    Public blnBSEL As Boolean
    Public blnSEL As Boolean
    Public intCd As Integer
    Public strTNM As String
    Public strBNM As String
    Public strNM As String
End Structure

''' <summary>
''' The code-master dialog: opened with _Max 0 it loads every master row in the code range, none
''' ticked; opened again with the same _Max it keeps the ticks. OK sets _Max to the row count.
''' </summary>
Public MustInherit Class mFrmコード選択Base
    Inherits mFrm選択Base

    Public gobjcommDB As clsCommDB.mclsCommDB
    ''' <summary>
    ''' subLoad queries through this connection whenever it reloads, so it must be open before the
    ''' dialog is shown with _Max 0.
    ''' </summary>
    Public mcnnMate As OracleConnection
    Public mintGroup_S As Integer
    Public mintGroup_E As Integer

    ''' <summary>Loads the master's rows in the range unless they are held, and lists them.</summary>
    Protected Sub subLoad(ByVal strTable As String, ByVal intMax As Integer, ByRef udtRows() As 選択Data, ByVal intS As Integer, ByVal intE As Integer)
        ' A reload builds new rows with every flag False, which drops any earlier ticks. For
        ' example, a first open with _Max 0 loads 5 rows; OK sets _Max to 5; the next open skips
        ' the query and lists those 5 rows with their ticks.
        If intMax = 0 OrElse udtRows Is Nothing Then
            Dim lstRows = fncMasterRows(mcnnMate, strTable, intS, intE)
            ' With no rows, this ReDim makes an empty array. The list then stays empty, OK sets
            ' _Max to 0, and the next open queries again.
            ReDim udtRows(lstRows.Count - 1)
            For intI As Integer = 0 To lstRows.Count - 1
                udtRows(intI).intCd = CInt(lstRows(intI)(0))
                udtRows(intI).strNM = lstRows(intI)(1).ToString
                udtRows(intI).strTNM = udtRows(intI).strNM
                udtRows(intI).strBNM = udtRows(intI).strNM
            Next
        End If
        ' udtRows is never Nothing here, because a Nothing array always takes the reload branch
        ' above.
        For Each udtRow In udtRows
            subAddItem(Format(udtRow.intCd, "####0"), udtRow.strNM, udtRow.blnSEL)
        Next
    End Sub

    ''' <summary>Copies the ticks into the rows; the row count becomes _Max.</summary>
    Protected Sub subSave(ByRef intMax As Integer, ByVal udtRows() As 選択Data)
        ' Index intI in the list is row intI, because subLoad added the items in array order after
        ' OnLoad cleared the list.
        For intI As Integer = 0 To udtRows.Length - 1
            Dim blnChecked = lstSelect.GetItemChecked(intI)
            udtRows(intI).blnSEL = blnChecked
            udtRows(intI).blnTSEL = blnChecked
            udtRows(intI).blnBSEL = blnChecked
        Next
        ' intMax is ByRef, so the derived form's _Max field receives the row count.
        intMax = udtRows.Length
    End Sub
End Class

Namespace Global.Frm店舗選択
    Public Class mFrm店舗選択
        Inherits H2541MT.mFrmコード選択Base
        Public mint店舗選択 As Integer
        Public mintTenpo_S As Integer
        Public mintTenpo_E As Integer
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As H2541MT.選択Data

        ''' <summary>
        ''' The derived form's own fields are passed ByRef, so the ReDim inside subLoad replaces
        ''' this form's array, and the caller sees the new rows after the dialog closes.
        ''' </summary>
        Protected Overrides Sub subLoadRows()
            subLoad("TENPO", mintTenpo_Max, mudtTENPO_SET, mintTenpo_S, mintTenpo_E)
        End Sub

        Protected Overrides Sub subSaveRows()
            subSave(mintTenpo_Max, mudtTENPO_SET)
        End Sub
    End Class
End Namespace

Namespace Global.Frm部門選択
    Public Class mFrm部門選択
        Inherits H2541MT.mFrmコード選択Base
        Public mint部門選択 As Integer
        Public mintBumon_S As Integer
        Public mintBumon_E As Integer
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As H2541MT.選択Data

        Protected Overrides Sub subLoadRows()
            subLoad("BUMON", mintBumon_Max, mudtBUMON_SET, mintBumon_S, mintBumon_E)
        End Sub

        Protected Overrides Sub subSaveRows()
            subSave(mintBumon_Max, mudtBUMON_SET)
        End Sub
    End Class
End Namespace

Namespace Global.Frm季節選択
    Public Class mFrm季節選択
        Inherits H2541MT.mFrmコード選択Base
        Public mint季節選択 As Integer
        Public mintKisetu_S As Integer
        Public mintKisetu_E As Integer
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As H2541MT.選択Data

        Protected Overrides Sub subLoadRows()
            subLoad("KISETU", mintKisetu_Max, mudtKISETU_SET, mintKisetu_S, mintKisetu_E)
        End Sub

        Protected Overrides Sub subSaveRows()
            subSave(mintKisetu_Max, mudtKISETU_SET)
        End Sub
    End Class
End Namespace

Namespace Global.Frm仕入先選択
    Public Class mFrm仕入先選択
        Inherits H2541MT.mFrmコード選択Base
        Public mint仕入先選択 As Integer
        Public mintSiire_S As Integer
        Public mintSiire_E As Integer
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As H2541MT.選択Data

        Protected Overrides Sub subLoadRows()
            subLoad("SIIRE", mintSiire_Max, mudtSiire_SET, mintSiire_S, mintSiire_E)
        End Sub

        Protected Overrides Sub subSaveRows()
            subSave(mintSiire_Max, mudtSiire_SET)
        End Sub
    End Class
End Namespace

Namespace Global.Frmメーカー選択
    Public Class mFrmメーカー選択
        Inherits H2541MT.mFrmコード選択Base
        Public mintメーカー選択 As Integer
        Public mintmaker_S As Integer
        Public mintmaker_E As Integer
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As H2541MT.選択Data

        Protected Overrides Sub subLoadRows()
            subLoad("MAKER", mintmaker_Max, mudtmaker_SET, mintmaker_S, mintmaker_E)
        End Sub

        Protected Overrides Sub subSaveRows()
            subSave(mintmaker_Max, mudtmaker_SET)
        End Sub
    End Class
End Namespace

''' <summary>The class dialog: classes of the class master in the code range; the caller keeps the rows.</summary>
Public Class mFrmクラス選択
    Inherits mFrm選択Base

    Public Structure K_Data
        Public blnSEL As Boolean
        Public intCd As Integer
        Public strNM As String
    End Structure

    Public mintClass_Max As Integer
    Public mudtClass_SET() As K_Data
    Public mintClass_S As Integer
    Public mintClass_E As Integer

    Protected Overrides Sub subLoadRows()
        ' The reload rule matches mFrmコード選択Base.subLoad: the rows are queried only when
        ' mintClass_Max is 0 or no rows are held, and a reload clears every tick.
        If mintClass_Max = 0 OrElse mudtClass_SET Is Nothing Then
            Dim lstRows = fncMasterRows(gobjCommDB.mcnnMate, "CLASS", mintClass_S, mintClass_E)
            ReDim mudtClass_SET(lstRows.Count - 1)
            For intI As Integer = 0 To lstRows.Count - 1
                mudtClass_SET(intI).intCd = CInt(lstRows(intI)(0))
                mudtClass_SET(intI).strNM = lstRows(intI)(1).ToString
            Next
        End If
        For Each udtRow In mudtClass_SET
            subAddItem(Format(udtRow.intCd, "####0"), udtRow.strNM, udtRow.blnSEL)
        Next
    End Sub

    Protected Overrides Sub subSaveRows()
        For intI As Integer = 0 To mudtClass_SET.Length - 1
            mudtClass_SET(intI).blnSEL = lstSelect.GetItemChecked(intI)
        Next
        ' Storing the row count makes the next open keep these rows and ticks rather than query
        ' again.
        mintClass_Max = mudtClass_SET.Length
    End Sub
End Class

''' <summary>
''' The part-number dialog: part numbers of the part-number master, narrowed by the makers (or
''' suppliers) and departments already chosen; the caller keeps the rows.
''' </summary>
Public Class mFrm品番選択
    Inherits mFrm選択Base

    Public Structure B_Data
        Public blnBSEL As Boolean
        Public strCd As String
        Public strBNM As String
    End Structure

    Public Structure G_Data
        Public strCd As String
    End Structure

    Public mintBumon_Max As Integer
    Public mintGroup_Max As Integer
    Public mudtBUMON_SET() As B_Data
    Public mudtGROUP_SET() As G_Data
    Public mstrMakerList As String = ""
    Public mstrBumonList As String = ""

    Protected Overrides Sub subLoadRows()
        ' mstrMakerList and mstrBumonList only take effect on a reload. If they change while
        ' mintBumon_Max is nonzero, the held rows are listed unchanged.
        If mintBumon_Max = 0 OrElse mudtBUMON_SET Is Nothing Then
            ' The company is added first so it takes :P0. fncInList names each new value after the
            ' current count, so the numbering carries on from there.
            Dim lstValues As New List(Of Object) From {gintIni会社}
            ' Part numbers that differ only in case fall into one group, and MAX(NM) picks one
            ' name for the group. For example, makers "3,7" and departments "12" add " AND MAKER
            ' IN (:P1, :P2) AND BUMON IN (:P3)" with values {company, 3, 7, 12}. When
            ' gintSwitchMakerSiire is nonzero, the maker list filters the SIIRE column instead.
            Dim strSQL = "SELECT UPPER(HINBAN), MAX(NM) FROM HINBAN WHERE KAISYA = :P0" &
                fncInList(If(gintSwitchMakerSiire = 0, "MAKER", "SIIRE"), mstrMakerList, lstValues) &
                fncInList("BUMON", mstrBumonList, lstValues) &
                " GROUP BY UPPER(HINBAN) ORDER BY UPPER(HINBAN)"
            Dim lstRows = fncReadRows(gobjCommDB.mcnnMate, strSQL, lstValues.ToArray)
            ReDim mudtBUMON_SET(lstRows.Count - 1)
            For intI As Integer = 0 To lstRows.Count - 1
                mudtBUMON_SET(intI).strCd = lstRows(intI)(0).ToString
                mudtBUMON_SET(intI).strBNM = lstRows(intI)(1).ToString
            Next
        End If
        For Each udtRow In mudtBUMON_SET
            subAddItem(udtRow.strCd, udtRow.strBNM, udtRow.blnBSEL)
        Next
    End Sub

    ''' <summary>" AND col IN (:Pn, ...)" for a comma list of codes, the codes added as values; "" for none.</summary>
    Private Shared Function fncInList(ByVal strColumn As String, ByVal strList As String, ByVal lstValues As List(Of Object)) As String
        ' An empty or Nothing list adds no condition, so that column does not narrow the rows.
        If String.IsNullOrEmpty(strList) Then Return ""
        Dim lstNames As New List(Of String)
        For Each strCd In strList.Split(","c)
            ' The parameter name is taken before the value is added, so the first code in the call
            ' gets the index equal to the count on entry.
            lstNames.Add(":P" & lstValues.Count)
            lstValues.Add(CInt(strCd))
        Next
        Return " AND " & strColumn & " IN (" & String.Join(", ", lstNames) & ")"
    End Function

    Protected Overrides Sub subSaveRows()
        For intI As Integer = 0 To mudtBUMON_SET.Length - 1
            mudtBUMON_SET(intI).blnBSEL = lstSelect.GetItemChecked(intI)
        Next
        mintBumon_Max = mudtBUMON_SET.Length
    End Sub
End Class

''' <summary>
''' The report-code dialog: codes and ranges typed one entry a line, e.g. "3,5,10-20".
''' mintItemCount is the number of codes and ranges.
''' </summary>
Public Class mFrmレポート選択
    Inherits Form

    Public mblnOutFlag As Boolean
    Public mstr名称 As String = ""
    ''' <summary>
    ''' Holds one entry per non-empty line as accepted by OK, with spaces removed and commas trimmed
    ''' from the ends. It is Nothing when no entries were given.
    ''' </summary>
    Public mstrReportCode() As String
    ''' <summary>
    ''' Counts the single codes and ranges, not the lines: the line "3,5,10-20" adds one entry and 3
    ''' to the count.
    ''' </summary>
    Public mintItemCount As Integer

    Private ReadOnly txtCodes As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True}
    Private ReadOnly btnOK As New Button With {.Text = "確定"}
    Private ReadOnly btnCancel As New Button With {.Text = "戻る", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        subInitDialog(Me, New Size(360, 240))
        Dim lblGuide As New Label With {.Text = "コードと範囲をカンマで区切って入力してください。（例 3,5,10-20）"}
        lblGuide.SetBounds(8, 8, 344, 32)
        txtCodes.SetBounds(8, 44, 344, 150)
        btnOK.SetBounds(188, 202, 80, 30)
        btnCancel.SetBounds(272, 202, 80, 30)
        Controls.AddRange(New Control() {lblGuide, txtCodes, btnOK, btnCancel})
        ' No AcceptButton is set. With AcceptsReturn, Enter in txtCodes starts a new line.
        CancelButton = btnCancel
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        mblnOutFlag = False
        Text = mstr名称 & "選択"
        ' The accepted entries are shown again one per line, so reopening the dialog starts from
        ' the last accepted text.
        txtCodes.Text = If(mstrReportCode Is Nothing, "", String.Join(vbNewLine, mstrReportCode))
        MyBase.OnLoad(e)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        Dim lstEntries As New List(Of String)
        Dim intCount As Integer = 0
        For Each strLine In txtCodes.Lines
            ' Only half-width spaces are removed, and commas are trimmed from both ends, so " 3,
            ' 5,10-20," becomes "3,5,10-20". A line that ends up empty is skipped.
            Dim strEntry = strLine.Replace(" ", "").Trim(","c)
            If strEntry = "" Then Continue For
            ' An inner empty item, as in "3,,5", fails the pattern and is reported like any other
            ' bad item.
            For Each strItem In strEntry.Split(","c)
                ' The pattern accepts "12" or "10-20"; it rejects "10-", "-5" and letters.
                If Not System.Text.RegularExpressions.Regex.IsMatch(strItem, "^\d+(-\d+)?$") Then
                    MsgBox("レポートコードの指定に誤りがあります。" & vbNewLine & strItem)
                    ' Returning here keeps the dialog open and leaves mstrReportCode,
                    ' mintItemCount and the flag as they were. Only the first bad item is shown.
                    Return
                End If
                intCount += 1
            Next
            lstEntries.Add(strEntry)
        Next
        ' No entries become Nothing, which OnLoad turns back into an empty text box.
        mstrReportCode = If(lstEntries.Count = 0, Nothing, lstEntries.ToArray)
        mintItemCount = intCount
        mblnOutFlag = True
        DialogResult = DialogResult.OK
    End Sub
End Class
