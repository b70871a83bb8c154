Imports Encode360

Public Class CommandLineTests
    <Fact>
    Public Sub ExistingFilesAreQueuedAndAutoWithoutFilesIsAnError()
        ' A file that exists but is not a video, to check that existing alone is not enough to be
        ' queued.
        Dim notes As String = Path.Combine(Work, "notes.txt")
        File.WriteAllText(notes, "not a video")
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm(Clip("clip.avi", "320x240", "25", 2), Clip("silent.avi", "640x360", "30000/1001", 0), notes, Path.Combine(Work, "missing.avi"))
                 ' Only the two clips come back, in argument order, so the text file and the
                 ' missing path are both dropped.
                 Assert.Equal({Clip("clip.avi", "320x240", "25", 2), Clip("silent.avi", "640x360", "30000/1001", 0)}, form.listView.Items.Cast(Of ListViewItem).Select(Function(item) item.Text))
                 Assert.False(module_Globals.boolAutomaticMode)
             End Sub)
        OnUi(Sub()
                 ' /AUTO with a single clip still counts as "no files" here.
                 Dim form As form_Encode360 = ShowMainForm(Clip("clip.avi", "320x240", "25", 2), "/AUTO")
                 Assert.Contains("[ERROR] Support/subParseCommandLine: Automatic mode was specified, but no files were specified!", Log())
                 ' Only the text after the first ": " is compared, so any prefix on the prompt is
                 ' not checked.
                 Assert.Equal({"Automatic mode was specified, but no files were specified!"}, Prompts.Select(Function(text) text.Substring(text.IndexOf(": ") + 2)))
                 ' The clip is not queued after the error.
                 Assert.Empty(form.listView.Items)
             End Sub)
    End Sub
End Class
