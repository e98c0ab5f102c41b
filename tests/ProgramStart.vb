Imports System.Reflection
Imports System.Windows.Forms
Imports brilaNo

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the program's main form as the application framework does (its default instance), then
' Show, which runs Load. Only the Shown licence step is left out, so tests begin behind the
' licence check. Modal dialogs the program opens meanwhile (message boxes, the trial reminder) are
' recorded in Dialogs and answered by Answer (Cancel unless a test says otherwise).
Friend Module ProgramStart

    Friend ReadOnly Dialogs As New List(Of String)
    Friend Answer As Func(Of Form, DialogResult) = Function(f) DialogResult.Cancel
    Private WithEvents watcher As Timer

    Function StartMain(Optional ByVal restart As Boolean = False) As frmPKMMain
        ' A fresh per-user folder for each start, as on a first run; a restart keeps the last one.
        If Not restart Then Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        Dialogs.Clear()
        Answer = Function(f) DialogResult.Cancel
        If watcher Is Nothing Then watcher = New Timer With {.Interval = 200}
        ' Mono ticks a timer only on the thread that started it; each test may run on another.
        watcher.Stop() : watcher.Start()
        ' A main form an earlier test left open goes, so each start gets a new form as a new process does.
        brilaNo.My.MyProject.Forms.frmPKMMain = Nothing
        ' The form's Shared fields (model list, panels) start as in a new process, not as an
        ' earlier start in this test run left them.
        For Each f As FieldInfo In GetType(frmPKMMain).GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
            If Not f.IsLiteral Then f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
        Next
        GetType(frmPKMMain).TypeInitializer.Invoke(Nothing, Nothing)
        Dim main As frmPKMMain = brilaNo.My.MyProject.Forms.frmPKMMain
        RemoveHandler main.Shown, DirectCast([Delegate].CreateDelegate(GetType(EventHandler), main, "frmPKMMain_Shown"), EventHandler)
        ' Load clicks File > New and lays out the panels (DLoad) only when the command line is
        ' empty; the test host's is not, so the test does both around Show.
        main.MMNew.PerformClick()
        main.Show()
        main.DLoad()
        Application.DoEvents()
        Return main
    End Function

    ' The program starts once per test process (its forms share state that a second start trips
    ' over): the running main form with the dialog record cleared, or a first start.
    Function RunningMain() As frmPKMMain
        Dim main As frmPKMMain = frmPKMMain.MainForm
        If main Is Nothing OrElse main.IsDisposed Then Return StartMain()
        Dialogs.Clear()
        Answer = Function(f) DialogResult.Cancel
        Return main
    End Function

    ' The caption and every text a dialog shows (Mono's message box keeps its text in a field).
    Function TextOf(ByVal f As Form) As String
        Dim s As String = f.Text
        Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fld IsNot Nothing Then s &= "|" & CStr(fld.GetValue(f))
        For Each c As Control In f.Controls
            s &= "|" & c.Text
        Next
        Return s
    End Function

    Private Sub watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible Then
                Dialogs.Add(TextOf(f))
                f.DialogResult = Answer(f)
            End If
        Next
    End Sub

End Module
