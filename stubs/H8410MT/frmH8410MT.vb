' Stand-in for the sibling program H8410MT's product-detail form: it lists the items (JAN, name,
' colour, size) of one maker's part number from the item master.

Public Class frmH8410MT
    Inherits Form

    Public mintMAKER As Integer
    Public mstrHINBAN As String = ""

    Private ReadOnly lvwItems As New ListView With {.View = View.Details, .FullRowSelect = True, .Dock = DockStyle.Fill}

    Public Sub New()
        Text = "H8410MT 商品明細"
        ClientSize = New Size(640, 360)
        StartPosition = FormStartPosition.CenterParent
        KeyPreview = True
        lvwItems.Columns.Add("JAN", 130)
        lvwItems.Columns.Add("商品名", 260)
        lvwItems.Columns.Add("カラー", 110)
        lvwItems.Columns.Add("サイズ", 110)
        Controls.Add(lvwItems)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        Text &= "  " & mintMAKER & " / " & mstrHINBAN
        Dim objCommDB As New clsCommDB.mclsCommDB With {.mstrPATH = Application.StartupPath}
        If objCommDB.pfc共通開始(Me) AndAlso objCommDB.pfcDBOpen() Then
            Dim objCmd As New OracleCommand With {.Connection = objCommDB.mcnnMate, .CommandText =
                "SELECT CD, MAX(NM) AS NM, MAX(COLOR) AS COLOR, MAX(SSIZE) AS SSIZE FROM SYOHN" &
                " WHERE KAISYA = :KAISYA AND MAKER = :MAKER AND UPPER(HINBAN) = UPPER(:HINBAN) GROUP BY CD ORDER BY CD"}
            objCmd.Parameters.Add("KAISYA", CInt(objCommDB.Xml初期設定.Xml会社))
            objCmd.Parameters.Add("MAKER", mintMAKER)
            objCmd.Parameters.Add("HINBAN", mstrHINBAN)
            Dim objReader = objCmd.ExecuteReader()
            Do While objReader.Read()
                lvwItems.Items.Add(New ListViewItem({objReader("CD").ToString, objReader("NM").ToString, objReader("COLOR").ToString, objReader("SSIZE").ToString}))
            Loop
            objReader.Close()
            objCommDB.mcnnMate.Close()
        End If
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then Close()
        MyBase.OnKeyDown(e)
    End Sub
End Class
