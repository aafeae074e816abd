Namespace Global.frmMASTER_GET

    ''' <summary>
    ''' The master picker: lists code and name of master mintInMaster for the company, within the
    ''' condition ranges when they are on. A pick (double-click, Enter or 確定) sets mblnOutFlag,
    ''' mlngOutCD and mstrOutNM; 戻る leaves mblnOutFlag False.
    ''' </summary>
    Public Class mfrmMASTER_GET
        Inherits Form

        Public mcnnMate As OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB
        ''' <summary>
        ''' When this is True, only codes from mlngInCond1_From to mlngInCond1_To inclusive are
        ''' listed, because the query uses BETWEEN.
        ''' </summary>
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        ''' <summary>
        ''' Picks the table through mdicTable. A number that is not in the dictionary gives an empty
        ''' list.
        ''' </summary>
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        ''' <summary>
        ''' Cleared on every load, so a pick from an earlier showing of the dialog is not reported
        ''' again.
        ''' </summary>
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        ''' <summary>Master number to its table; 14 is the staff master.</summary>
        Private Shared ReadOnly mdicTable As New Dictionary(Of Integer, String) From {{14, "TANTO"}}

        Private WithEvents lvwList As New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
        Private ReadOnly btnOK As New Button With {.Text = "確定"}
        Private ReadOnly btnCancel As New Button With {.Text = "戻る", .DialogResult = DialogResult.Cancel}

        Public Sub New()
            H2541MT.subInitDialog(Me, New Size(400, 440))
            Text = "マスター検索"
            lvwList.Columns.Add("コード", 100, HorizontalAlignment.Right)
            lvwList.Columns.Add("名称", 270)
            lvwList.SetBounds(8, 8, 384, 384)
            btnOK.SetBounds(228, 400, 80, 30)
            btnCancel.SetBounds(312, 400, 80, 30)
            Controls.AddRange(New Control() {lvwList, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
            ' btnOK has no DialogResult of its own, so with nothing selected the dialog stays
            ' open.
            AddHandler btnOK.Click, Sub() subPick()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            mblnOutFlag = False
            lvwList.Items.Clear()
            If mdicTable.ContainsKey(mintInMaster) Then
                ' The table name is concatenated from mdicTable. The company and the code range go
                ' in as bind parameters.
                Dim strSQL = "SELECT CD, NM FROM " & mdicTable(mintInMaster) & " WHERE KAISYA = :KAISYA"
                If mblnInCond1_Flag Then strSQL &= " AND CD BETWEEN :CD_F AND :CD_T"
                ' Ordered by CD, so the row preselected below is the lowest code.
                Dim objCmd As New OracleCommand With {.CommandText = strSQL & " ORDER BY CD", .Connection = mcnnMate}
                ' Parameters are added in the same order as their placeholders appear in the text.
                objCmd.Parameters.Add("KAISYA", mintInKaisya)
                If mblnInCond1_Flag Then
                    objCmd.Parameters.Add("CD_F", mlngInCond1_From)
                    objCmd.Parameters.Add("CD_T", mlngInCond1_To)
                End If
                Dim objReader = objCmd.ExecuteReader()
                Do While objReader.Read()
                    ' Both columns are shown as text. A null NM shows as "", since DBNull converts
                    ' to an empty string.
                    lvwList.Items.Add(New ListViewItem({objReader("CD").ToString, objReader("NM").ToString}))
                Loop
                objReader.Close()
            End If
            ' Preselecting the first row lets Enter or 確定 pick it at once.
            If lvwList.Items.Count > 0 Then lvwList.Items(0).Selected = True
            MyBase.OnLoad(e)
        End Sub

        Private Sub lvwList_DoubleClick(sender As Object, e As EventArgs) Handles lvwList.DoubleClick
            subPick()
        End Sub

        Private Sub subPick()
            If lvwList.SelectedItems.Count = 0 Then Return
            ' The code is read back from the displayed text, so CD must be numeric to convert to
            ' Long.
            mlngOutCD = CLng(lvwList.SelectedItems(0).SubItems(0).Text)
            mstrOutNM = lvwList.SelectedItems(0).SubItems(1).Text
            mblnOutFlag = True
            ' Setting DialogResult closes the modal form.
            DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
