Imports System.IO
Imports System.Reflection
Imports Oracle.DataAccess.Client

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program in the test process as a user starts it: a fresh database with the sample data,
''' fresh module state, the main window shown. Dialogs that open on the way are answered by Answer.
''' </summary>
Public Module TestProgram

    Public ReadOnly RepoRoot As String = FindRepoRoot()
    Public Const ConnectionString As String = "Host=127.0.0.1;Port=5432;Database=h2541mt;Username=h2541mt;Password=h2541mt"

    Private Function FindRepoRoot() As String
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "db", "schema.sql"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c, "\"c))
        Loop
        Return dir
    End Function

    ''' <summary>Runs SQL text (several statements allowed) against the program's database.</summary>
    Public Sub ExecSql(sql As String)
        Using cnn As New OracleConnection(ConnectionString)
            cnn.Open()
            Dim cmd As New OracleCommand With {.CommandText = sql, .Connection = cnn}
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Empties the database and loads the schema and the sample data.</summary>
    Public Sub ResetDatabase()
        ExecSql("DROP SCHEMA public CASCADE; CREATE SCHEMA public;")
        ExecSql(File.ReadAllText(Path.Combine(RepoRoot, "db", "schema.sql")))
        ExecSql(File.ReadAllText(Path.Combine(RepoRoot, "db", "sample.sql")))
    End Sub

    ''' <summary>Module state as at a fresh start of the program.</summary>
    Public Sub ResetModules()
        GetType(ModH2541MT_Main).TypeInitializer.Invoke(Nothing, Nothing)
        NnsTextBox.NnsTextBox.NnsExitCheckSh = True
    End Sub

    ''' <summary>Starts the program: fresh modules, the main window loaded and shown.</summary>
    Public Function StartProgram() As ProductAnalysisForm
        ResetModules()
        Dim frm As New ProductAnalysisForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

End Module
