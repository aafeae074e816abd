''' <summary>
''' The settings file INI\初期設定.xml beside the program. Every value is kept as text, as it stands in
''' the file.
''' </summary>
Public Class Xml初期設定Data
    Public Xml会社 As String = "1"
    Public Xml店舗 As String = "0"
    Public Xml名称 As String = ""
    Public Xml端末 As String = "0"
    Public Xml端末名称 As String = ""
    Public Xml担当者 As String = "0"
    Public Xml複数起動 As String = "0"
    Public Xmlオラクル As String = ""
    Public XmlCSV_READ_PATH As String = ""
    Public XmlCSV_READ_PATHLast As String = ""
    Public XmlCSV_READ_Last As String = "0"
    Public XmlCSV_WRITE_PATH As String = ""
    Public XmlCSV_WRITE_PATHLast As String = ""
    Public XmlCSV_WRITE_Last As String = "0"
    Public XmlEXCEL_PATH As String = ""
    Public XmlPDF_PATH As String = ""
    Public XmlLOG_PATH As String = "LOG"
    Public XmlLOG As String = "1"
    Public Xml端末Level As String = "0"
    Public Xml担当Level As String = "0"
    Public XmlメンテMode As String = "0"
    Public Xml実行チェック As String = "False"
    Public XmlSuperPassWord As String = "0"
    Public XmlPrintNo As String = "0"
    Public Xml検索 As String = "0"
    Public Xml処理店舗 As String = "0"
    Public Xml週開始曜日 As String = "0"
    Public Xmlプリンター As String = ""
    Public Xml合計検証 As String = "0"
    Public Xml複数実行 As String = "0"
    Public Xml履歴実行 As String = "0"
    Public Property XmlMATE As String = "0"
    Public Xml発仕分配 As String = "0"
    Public Xml伝票変更Pass As String = "0"
    Public Xml伝票削除Pass As String = "0"
    Public Xml下代表示 As String = "0"
    Public XmlSYS_TYPE As String = "0"
    Public XmlSYSTEM_DIR As String = ""
End Class

''' <summary>
''' Common start-up, database, message, log and CSV services of the programs.
''' </summary>
Public Class mclsCommDB

    Public Const C_初期設定_File As String = "\INI\初期設定.xml"

    Public Xml初期設定 As New Xml初期設定Data
    Public mcnnMate As OracleConnection
    Public gintSYS_TYPE As Integer
    Public mstrSYSTEM_DIR As String = ""
    Public mstrMsg_1 As String = ""
    Public mstrPATH As String = ""
    Public mbln起動終了No_Log As Boolean

    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    Public mintCSV_Write_Status As Integer

    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer

    Private ReadOnly mSerializer As New XmlSerializer(GetType(Xml初期設定Data))
    Private ReadOnly mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>Reads the settings file; False when it is missing or unreadable.</summary>
    Public Function pfc共通開始(ByVal objForm As Object) As Boolean
        Try
            Using sr As New StreamReader(mstrPATH & C_初期設定_File)
                Xml初期設定 = CType(mSerializer.Deserialize(sr), Xml初期設定Data)
            End Using
            gintSYS_TYPE = CInt(Xml初期設定.XmlSYS_TYPE)
            mstrSYSTEM_DIR = Xml初期設定.XmlSYSTEM_DIR
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Opens mcnnMate with the connection string of the settings; False on failure.</summary>
    Public Function pfcDBOpen() As Boolean
        Try
            mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            psbログ出力("DBOpen, " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Reads messages intFrom to intTo of the message table; the first goes to mstrMsg_1.</summary>
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        Dim objCmd As New OracleCommand With {
            .CommandText = "SELECT MSG FROM MESSAGE WHERE CD BETWEEN :CD_F AND :CD_T ORDER BY CD",
            .Connection = mcnnMate}
        objCmd.Parameters.Add("CD_F", intFrom)
        objCmd.Parameters.Add("CD_T", intTo)
        Try
            Dim objReader = objCmd.ExecuteReader()
            Dim blnFound = objReader.Read()
            If blnFound Then mstrMsg_1 = objReader("MSG").ToString
            objReader.Close()
            Return blnFound
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Appends a dated line to the day's log file in the settings' log folder.</summary>
    Public Sub psbログ出力(ByVal strText As String)
        Dim strDir = Path.Combine(mstrPATH, Xml初期設定.XmlLOG_PATH)
        Directory.CreateDirectory(strDir)
        File.AppendAllText(Path.Combine(strDir, Format(Now, "yyyyMMdd") & ".log"),
                           Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & strText & vbNewLine)
    End Sub

    ''' <summary>The database's date and time, as yyyymmdd and hhmmss.</summary>
    Public Sub pfcGetSysdate()
        Dim objCmd As New OracleCommand With {
            .CommandText = "SELECT TO_CHAR(CURRENT_TIMESTAMP, 'YYYYMMDD') AS D, TO_CHAR(CURRENT_TIMESTAMP, 'HH24MISS') AS T",
            .Connection = mcnnMate}
        Dim objReader = objCmd.ExecuteReader()
        If objReader.Read() Then
            mintSYSDATE = CInt(objReader("D"))
            mintSYSDATE_Time = CInt(objReader("T"))
        End If
        objReader.Close()
    End Sub

    ''' <summary>Writes the settings back to the settings file.</summary>
    Public Sub psb共通終了()
        Using sw As New StreamWriter(mstrPATH & C_初期設定_File, False, New System.Text.UTF8Encoding(False))
            mSerializer.Serialize(sw, Xml初期設定)
        End Using
    End Sub

    ''' <summary>
    ''' Asks for the file to write, starting in mstrCSV_Write_Path with mstrCSV_Write_Name. Status 0: the
    ''' file is chosen and can be written; 1: cancelled; 2: it cannot be written; 3: the dialog failed.
    ''' </summary>
    Public Sub pfcCSV_Write_Main()
        mstrCSV_Write_File_Name = ""
        Try
            Using dlg As New SaveFileDialog With {
                .Title = mstrCSV_Write_Title,
                .InitialDirectory = mstrCSV_Write_Path,
                .FileName = mstrCSV_Write_Name,
                .Filter = mstrCSV_Write_Filter,
                .OverwritePrompt = False}
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
        Catch ex As Exception
            mintCSV_Write_Status = 3
            Return
        End Try
        If Not mstrCSV_Write_File_Name.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
            mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk
        End If
        mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
        Try
            File.WriteAllText(mstrCSV_Write_File_Name, "")
            mintCSV_Write_Status = 0
        Catch ex As Exception
            mintCSV_Write_Status = 2
        End Try
    End Sub

    ''' <summary>Writes the text and a line break to the chosen file (Shift_JIS); False starts the file.</summary>
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
        Try
            Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mShift_JIS)
                sw.Write(strData & vbCrLf)
            End Using
            Return True
        Catch ex As Exception
            psbログ出力(strPGMID & ", CSV write failed: " & ex.Message)
            Return False
        End Try
    End Function

End Class
