<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program in the test process as a user starts it: a fresh database with the sample data,
''' fresh module state, the main window shown.
''' </summary>
Public Module TestProgram

    Public ReadOnly RepoRoot As String = FindRepoRoot()
    Public Const ConnectionString As String = "Host=127.0.0.1;Port=5432;Database=h2541mt;Username=h2541mt;Password=h2541mt"

    ''' <summary>
    ''' The program's start folder (Application.StartupPath; under the test host, the host's folder).
    ''' </summary>
    Public ReadOnly StartDir As String = Application.StartupPath

    Private Function FindRepoRoot() As String
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "db", "schema.sql"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c, "\"c))
        Loop
        Return dir
    End Function

    ''' <summary>Runs SQL text (several statements allowed) against the program's database.</summary>
    Public Sub ExecSql(sql As String)
        Using cnn As New NpgsqlConnection(ConnectionString)
            cnn.Open()
            Call New NpgsqlCommand(sql, cnn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Empties the database and loads the schema and the sample data; a fresh start folder.</summary>
    Public Sub ResetDatabase()
        StageStartFolder()
        ExecSql("DROP SCHEMA public CASCADE; CREATE SCHEMA public;")
        ExecSql(File.ReadAllText(Path.Combine(RepoRoot, "db", "schema.sql")))
        ExecSql(File.ReadAllText(Path.Combine(RepoRoot, "db", "sample.sql")))
    End Sub

    ''' <summary>
    ''' The start folder as installed: the settings as shipped, no screen definition yet, clsCommDB.dll
    ''' and the price-change program beside the exe.
    ''' </summary>
    Public Sub StageStartFolder()
        Dim outDir = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(StartDir, "INI"))
        File.Copy(Path.Combine(outDir, "INI", "初期設定.xml"), Path.Combine(StartDir, "INI", "初期設定.xml"), True)
        File.Delete(Path.Combine(StartDir, "INI", "H2541MT_商品分析管理表.xml"))
        If Path.GetFullPath(outDir).TrimEnd("/"c) = Path.GetFullPath(StartDir).TrimEnd("/"c) Then Return
        For Each name In {"clsCommDB.dll", "H8221MT.exe", "H8221MT.exe.config"}
            File.Copy(Path.Combine(outDir, name), Path.Combine(StartDir, name), True)
        Next
    End Sub

    ''' <summary>Module state as at a fresh start of the program.</summary>
    Public Sub ResetModules()
        GetType(ModH2541MT_Main).TypeInitializer.Invoke(Nothing, Nothing)
        NnsTextBox.NnsTextBox.NnsExitCheckSh = True
    End Sub

    ''' <summary>Starts the program: fresh modules, the main window loaded and shown.</summary>
    Public Function StartProgram() As ProductAnalysisForm
        ' Windows on the test thread must not install their synchronization context: xunit would wait on it.
        WindowsFormsSynchronizationContext.AutoInstall = False
        ResetModules()
        Dim frm As New ProductAnalysisForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

End Module

''' <summary>
''' Answers the modal windows that open while an action runs: message boxes are recorded and closed;
''' any other window is handed to the answer function (which ticks, types and presses its buttons).
''' </summary>
Public Class DialogAnswerer
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly mAnswer As Action(Of Form)
    Private ReadOnly mSeen As New HashSet(Of Form)

    Public Sub New(Optional answer As Action(Of Form) = Nothing)
        mAnswer = answer
    End Sub

    Public Sub Run(action As Action)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, AddressOf OnTick
            timer.Start()
            action()
        End Using
    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs)
        For Each frm In Application.OpenForms.Cast(Of Form).ToList()
            If Not frm.Visible OrElse Not frm.Modal OrElse mSeen.Contains(frm) Then Continue For
            mSeen.Add(frm)
            If frm.GetType().Name = "MessageBoxForm" Then
                Dim field = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(field Is Nothing, frm.Text, CStr(field.GetValue(frm))))
                frm.Close()
            ElseIf mAnswer IsNot Nothing Then
                ' Answered after this tick: Mono does not tick a timer again while its Tick runs, so a
                ' message box the answer opens (e.g. a refused 確定) would never be closed.
                frm.BeginInvoke(mAnswer, frm)
            Else
                frm.Close()
            End If
        Next
    End Sub
End Class

''' <summary>What a user does in the windows the tests meet.</summary>
Public Module UserActions

    ''' <summary>The controls of a window, nested ones included.</summary>
    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Function Find(Of T As Control)(parent As Control, Optional text As String = Nothing) As T
        Return AllControls(parent).OfType(Of T).First(Function(c) text Is Nothing OrElse c.Text = text)
    End Function

    Public Sub Press(parent As Control, buttonText As String)
        Find(Of Button)(parent, buttonText).PerformClick()
    End Sub

    ''' <summary>Answers a save dialog with a file path, or cancels it when the path is Nothing.</summary>
    Public Sub AnswerSaveDialog(dialog As Form, filePath As String)
        If filePath Is Nothing Then
            Press(dialog, "Cancel")
        Else
            AllControls(dialog).OfType(Of ComboBox).Last(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text <> "").Text = filePath
            Press(dialog, "Save")
        End If
    End Sub

    ''' <summary>Raises a control's protected On... event method, as a mouse or key would.</summary>
    Public Sub Raise(target As Control, onMethod As String, args As EventArgs)
        target.GetType().GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    ''' <summary>A function key of the second row (Shift+F1..F12 are 13..24), as the key panel raises it.</summary>
    Public Sub ShiftKey(frm As ProductAnalysisForm, index As Integer)
        Dim handler = CType(GetType(cntFkeyPanel.cntFkeyPanel).GetField("cntFkey_DownEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm.CntFP), [Delegate])
        handler.DynamicInvoke(index)
    End Sub

    ''' <summary>Lets the window process its messages until the condition holds (at most 20 s).</summary>
    Public Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim limit = Now.AddSeconds(20)
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return condition()
    End Function

    ''' <summary>Sets the sales period and runs F12; the answerer holds the messages shown.</summary>
    Public Function Search(frm As ProductAnalysisForm, Optional from As String = "2026/11/01", Optional [to] As String = "2026/11/30") As DialogAnswerer
        frm.txt売上期間_F.Text = from
        frm.txt売上期間_T.Text = [to]
        Dim answerer As New DialogAnswerer
        answerer.Run(Sub() frm.CntFP.cntFkey_Down_Chk(12))
        Return answerer
    End Function

End Module

''' <summary>A test class whose tests each start the program on a fresh database with the sample data.</summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected frm As ProductAnalysisForm

    ''' <summary>setupSql, when given, changes the sample data before the start.</summary>
    Protected Sub New(Optional setupSql As String = Nothing)
        ResetDatabase()
        If setupSql IsNot Nothing Then ExecSql(setupSql)
        frm = StartProgram()
    End Sub

    ''' <summary>Ends this run and starts the program again (the options are read at the start).</summary>
    Protected Sub Restart()
        frm.Dispose()
        frm = StartProgram()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub
End Class
