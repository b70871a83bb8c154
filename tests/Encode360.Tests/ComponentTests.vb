Imports Encode360
Imports Microsoft.Win32

Public Class ComponentTests
    <Fact>
    Public Sub AMissingFilterIsOfferedForDownloadAndAviSynthOnlyDisablesItsBox()
        ' Removed and put back in this process, since Mono keeps the registry it has read in memory.
        Dim ffdshow As Object = Registry.GetValue(Hklm & "GNU\ffdshow", "pth", "")
        Dim aviSynth As Object = Registry.GetValue(Hklm & "AVISynth", "", "")
        Try
            Registry.LocalMachine.DeleteSubKeyTree(Software & "\GNU\ffdshow")
            Registry.LocalMachine.DeleteSubKeyTree(Software & "\AVISynth")
            File.Delete(Opened)
            OnUi(Sub()
                     Dim form As form_Encode360 = ShowMainForm()
                     Assert.Single(Prompts)
                     Assert.StartsWith("FFDShow does not seem to be installed", Prompts(0))
                     Assert.Equal(module_Globals.strFFDShowDownloadURL, File.ReadAllText(Opened).Trim())
                     Assert.True(form.Visible)
                     Assert.False(form.checkBox_UseAviSynth.Enabled)
                     Assert.Equal("&Use AviSynth (not installed)", form.checkBox_UseAviSynth.Text)
                 End Sub)
        Finally
            Registry.SetValue(Hklm & "GNU\ffdshow", "pth", ffdshow)
            Registry.SetValue(Hklm & "AVISynth", "", aviSynth)
        End Try
    End Sub

    <Fact>
    Public Sub CancelAtAComponentPromptEndsTheProgram()
        Dim program As Process = KeysUntilItEnds(New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "Encode360.exe") & """"), "empty-registry", "Escape")
        ' Mono may end it with 255 rather than Environment.Exit's 0: its finalizers then dispose
        ' the forms, which can throw while the process is going down.
        Assert.True(program.HasExited)
    End Sub
End Class
