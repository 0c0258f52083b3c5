' Forms are created in these tests, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ProgramTests

    <Fact>
    Public Sub StartsAndKeepsRunning()
        ' Runs the built program under mono with its path quoted. Still running after four seconds
        ' counts as a good start.
        Using program = Process.Start("mono", """" & GetType(Form1).Assembly.Location & """")
            Try
                Assert.False(program.WaitForExit(4000))
            Finally
                ' Kill runs even when the assert fails, so no window outlives the test.
                program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SavesSettingsWhenTheWindowCloses()
        Dim program = GetType(Form1).Assembly
        Dim settings = CType(program.GetType("TurokReader.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Dim saved = False
        AddHandler settings.SettingsSaving, Sub(sender, e) saved = True

        ' Closes the first open form once the message loop goes idle, which ends Run so the test
        ' can return.
        Dim closeWindow As EventHandler = Sub(sender, e)
                                              If Application.OpenForms.Count > 0 Then Application.OpenForms(0).Close()
                                          End Sub
        AddHandler Application.Idle, closeWindow
        Try
            Dim app = program.GetType("TurokReader.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
            CType(app, ApplicationServices.WindowsFormsApplicationBase).Run(New String() {})
        Finally
            ' Removed so later tests' message loops are left alone.
            RemoveHandler Application.Idle, closeWindow
        End Try

        Assert.True(saved)
    End Sub

End Class
