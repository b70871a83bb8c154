Imports Encode360
Imports Microsoft.Win32

''' <summary>
''' Each test runs the program's real encoder on clips that Clip makes, then checks the results with
''' ffprobe. The results are the written files, the form's captions and the log.
''' </summary>
Public Class EncodeTests
    ''' <summary>
    ''' The filter settings live under the current user's hive, beneath the 64- or 32-bit path that
    ''' Software picks. The tests write them before a run and read them during and after it.
    ''' </summary>
    Private Shared ReadOnly Ffdshow As String = "HKEY_CURRENT_USER\" & Software & "\GNU\ffdshow\default"
    Private Shared ReadOnly Ac3Filter As String = "HKEY_CURRENT_USER\" & Software & "\AC3Filter\preset\Default"

    ''' <summary>Calls onTick every 100 ms on the UI thread while the encoding runs.</summary>
    Private Shared Function Watching(ByVal onTick As Action) As System.Windows.Forms.Timer
        ' A Forms timer ticks only through the UI thread's message loop. Its samples are therefore
        ' taken during the blocking PerformClick only while the program pumps messages as it
        ' encodes. Callers must Stop it once the click returns.
        Dim watch As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler watch.Tick, Sub() onTick()
        watch.Start()
        Return watch
    End Function

    Private Shared Function Probe(ByVal file As String, ByVal streams As String, ByVal entries As String) As String
        ' With csv=p=0, ffprobe prints each selected stream as one line of bare comma-joined
        ' values. The line breaks become ";" so that several streams compare as one string, e.g.
        ' "wmv2,640,480,25/1".
        Dim ffprobe As Process = Process.Start(New ProcessStartInfo("ffprobe", "-v error -of csv=p=0 -select_streams " & streams & " -show_entries " & entries & " """ & file & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return ffprobe.StandardOutput.ReadToEnd().Trim().Replace(vbLf, ";")
    End Function

    Private Shared Function Output(ByVal source As String) As String
        ' The encoded file lands beside its source under the upper-case extension, e.g. long.avi
        ' gives long.WMV.
        Return Path.ChangeExtension(source, ".WMV")
    End Function

    <Fact>
    Public Sub TheQueueIsEncodedInTurnAtTheResolutionShownWhileStatusAndTitlesFollowTheEncoder()
        ' This silent 640x360 clip at 29.97 fps is the second queue item, and it checks how a 16:9
        ' source is scaled.
        Dim wide As String = Clip("wide-silent.avi", "640x360", "30000/1001", 0)
        Dim seen As New List(Of String)
        OnUi(Sub()
                 ' Clip only makes a file once, so calling it again with the same name here and
                 ' below returns the same 120 s clip.
                 Dim form As form_Encode360 = ShowMainForm(Clip("long.avi", "320x240", "25", 2, 120), wide)
                 form.comboBox_TVResolution.SelectedIndex = 4
                 form.comboBox_OutputSize.SelectedIndex = 0
                 form.listView.Items(0).Selected = True
                 ' DoEvents lets the selection handler update the resolution label before it is
                 ' read.
                 Application.DoEvents()
                 Assert.Equal("640x480", form.label_OutputResolution.Text)
                 ' Each sample joins the status, window title, tray tooltip, progress bar
                 ' visibility and button caption with "|".
                 Dim watch = Watching(Sub() seen.Add(form.toolStripLabel_Status.Text & "|" & form.Text & "|" & form.notifyIcon.Text & "|" & form.toolStripProgressBar.Visible & "|" & form.button_StartEncoding.Text))
                 form.button_StartEncoding.PerformClick()
                 watch.Stop()
                 Assert.Equal("Encoding Finished", form.toolStripLabel_Status.Text)
                 Assert.Equal("Start Encoding", form.button_StartEncoding.Text)
                 Assert.Equal(strAppTitle, form.Text)
                 Assert.Contains("strRunState: Encoder Running Pass 1 of 1", Log())
             End Sub)
        ' In Like, "#" is one digit and "*" is any run, so "Encoding...  37% Complete (1 of 2)"
        ' matches in all three places. On failure, every sample is printed.
        Assert.True(seen.Any(Function(s) s Like "Encoding...  #*% Complete (1 of 2)|Encode360 2.0b2: Encoding...  #*% Complete (1 of 2)|Encode360 2.0b2: Encoding...  #*% Complete (1 of 2)|True|Stop Encoding"), String.Join(vbLf, seen))
        Dim encoded As String = Output(Clip("long.avi", "320x240", "25", 2, 120))
        ' The 25 fps source keeps 25/1, and its stereo AC3 becomes two-channel wmav2.
        Assert.Equal({"wmv2,640,480,25/1", "wmav2,2"}, {Probe(encoded, "v", "stream=codec_name,width,height,r_frame_rate"), Probe(encoded, "a", "stream=codec_name,channels")})
        Assert.Equal("wmv2,640,360,30000/1001", Probe(Output(wide), "v", "stream=codec_name,width,height,r_frame_rate"))
    End Sub

    <Fact>
    Public Sub WithoutAutoScaleTheInputSizeIsKeptAndTheRunsFilterSettingsAreRestoredAfterwards()
        Dim source As String = Clip("mono.avi", "320x240", "25", 1)
        ' These starting values are checked again afterwards to prove that the run put back what
        ' it changed.
        Registry.SetValue(Ffdshow, "isSubtitles", 0, RegistryValueKind.DWord)
        Registry.SetValue(Ac3Filter, "mask", 7, RegistryValueKind.DWord)
        Dim during As New List(Of String)
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm(source)
                 form.checkBox_AutoScale.Checked = False
                 form.checkBox_AudioDownMix.Checked = True
                 form.checkBox_EncodeSubtitles.Checked = True
                 ' The four values are read on each tick: the audio filter's mp3 entry, the
                 ' subtitle switch, subtitle auto-filename and the AC3Filter mask.
                 Dim watch = Watching(Sub() during.Add(String.Join(",", Registry.GetValue("HKEY_CURRENT_USER\" & Software & "\GNU\ffdshow_audio", "mp3", ""), Registry.GetValue(Ffdshow, "isSubtitles", ""), Registry.GetValue(Ffdshow, "subAutoFlnm", ""), Registry.GetValue(Ac3Filter, "mask", ""))))
                 form.button_StartEncoding.PerformClick()
                 watch.Stop()
                 Assert.Equal("Encoding Finished", form.toolStripLabel_Status.Text)
             End Sub)
        ' At some tick during the run, the encoder had written its own values, with subtitles on
        ' and the mask no longer 7.
        Assert.Contains("0,1,1,5", during)
        Assert.Equal({0, 7}, {Registry.GetValue(Ffdshow, "isSubtitles", ""), Registry.GetValue(Ac3Filter, "mask", "")})
        ' Downmix turns the mono source into stereo.
        Assert.Equal({"320,240", "2"}, {Probe(Output(source), "v", "stream=width,height"), Probe(Output(source), "a", "stream=channels")})
    End Sub

    <Fact>
    Public Sub EncodedAndSourceFilesAreMovedToTheirFolders()
        ' The shared clip is copied so that moving the source does not take it away from other
        ' tests.
        Dim source As String = Path.Combine(Work, "moved.avi")
        File.Copy(Clip("clip.avi", "320x240", "25", 2), source, True)
        Dim encodedFolder As String = Directory.CreateDirectory(Path.Combine(Work, "encoded")).FullName
        Dim sourceFolder As String = Directory.CreateDirectory(Path.Combine(Work, "sources")).FullName
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm(source)
                 form.checkBox_MoveEncodedFiles.Checked = True
                 form.checkBox_MoveProcessedFiles.Checked = True
                 ' Ticking the two boxes enables the path box and the browse button that go with
                 ' them.
                 Assert.True(form.textBox_MoveEncodedFiles.Enabled AndAlso form.button_BrowseFolderProcessedFiles.Enabled)
                 form.textBox_MoveEncodedFiles.Text = encodedFolder
                 form.textBox_MoveProcessedFiles.Text = sourceFolder
                 form.button_StartEncoding.PerformClick()
             End Sub)
        Assert.True(File.Exists(Path.Combine(encodedFolder, "moved.WMV")))
        Assert.True(File.Exists(Path.Combine(sourceFolder, "moved.avi")))
        ' Neither the source nor its output is left in the work folder once both have been moved.
        Assert.False(File.Exists(source) OrElse File.Exists(Output(source)))
    End Sub

    <Fact>
    Public Sub StopCancelsTheBatchAndALaterStartEncodesTheWholeQueue()
        ' The 120 s clip keeps the encoder busy long enough for the timer to press Stop mid-run.
        Dim source As String = Clip("long.avi", "320x240", "25", 2, 120)
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm(source, Clip("clip.avi", "320x240", "25", 2))
                 ' The second item's output may be left over from another test. Deleting it makes
                 ' its absence after Stop prove that the batch went no further.
                 File.Delete(Output(Clip("clip.avi", "320x240", "25", 2)))
                 ' The timer clicks the button on the first tick where it reads "Stop Encoding",
                 ' which cancels the run.
                 Dim watch = Watching(Sub() If form.button_StartEncoding.Text = "Stop Encoding" Then form.button_StartEncoding.PerformClick())
                 form.button_StartEncoding.PerformClick()
                 watch.Stop()
                 Assert.Equal("Encoding Cancelled", form.toolStripLabel_Status.Text)
                 ' The harness answers the message box with OK and records its text.
                 Assert.Contains("Encoding Process was cancelled", Prompts.Last())
                 Assert.False(File.Exists(Output(Clip("clip.avi", "320x240", "25", 2))))
                 ' The timer is stopped by now, so this second start runs the whole queue to the
                 ' end.
                 form.button_StartEncoding.PerformClick()
                 Assert.Equal("Encoding Finished", form.toolStripLabel_Status.Text)
             End Sub)
        ' A duration beginning "120" shows that the long clip was encoded in full rather than left
        ' cut short by the cancelled run.
        Assert.StartsWith("120", Probe(Output(source), "v", "format=duration"))
        Assert.True(File.Exists(Output(Clip("clip.avi", "320x240", "25", 2))))
    End Sub

    <Fact>
    Public Sub AutoWithFilesEncodesThemWithoutAClick()
        Dim source As String = Path.Combine(Work, "auto.avi")
        File.Copy(Clip("clip.avi", "320x240", "25", 2), source, True)
        ' A file with no extension, named like one and given by its name in the current folder.
        File.Copy(Clip("clip.avi", "320x240", "25", 2), Path.Combine(Work, "MKV"), True)
        ' The bare "MKV" argument is resolved against the current folder, which is switched to
        ' Work and restored in Finally.
        Dim folder As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Work
        Try
            OnUi(Sub()
                     ' "/AUTO" starts encoding without a click, and the batch has already finished
                     ' by the time ShowMainForm returns.
                     Dim form As form_Encode360 = ShowMainForm("/AUTO", "MKV", source)
                     Assert.Equal("Encoding Finished", form.toolStripLabel_Status.Text)
                 End Sub)
        Finally
            Environment.CurrentDirectory = folder
        End Try
        Assert.True(File.Exists(Output(source)))
        ' A name with no extension gets ".WMV" added, so MKV becomes MKV.WMV.
        Assert.True(File.Exists(Path.Combine(Work, "MKV.WMV")))
    End Sub

    <Fact>
    Public Sub AnUnknownChannelLayoutFailsOnlyItsFileAndTheCodecsFollowTheChoices()
        ' The three-channel clip is the layout that fails, and the six-channel clip follows it in
        ' the queue.
        Dim three As String = Clip("three.avi", "320x240", "25", 3)
        Dim six As String = Clip("six.avi", "320x240", "25", 6)
        Registry.SetValue(Ac3Filter, "mask", 7, RegistryValueKind.DWord)
        OnUi(Sub()
                 ' No channel layout has been read in this run yet.
                 module_Globals.strAudioChannels = Nothing
                 Dim form As form_Encode360 = ShowMainForm(three, six)
                 ' Index 2 is the codec that the log then names as WVC1, and six source channels
                 ' bring WMAPRO.
                 form.comboBox_VideoCodec.SelectedIndex = 2
                 ' Downmix is off, so each file's own channel count decides the audio settings.
                 form.checkBox_AudioDownMix.Checked = False
                 form.button_StartEncoding.PerformClick()
                 Assert.Equal("Encoding Finished", form.toolStripLabel_Status.Text)
                 Assert.Contains("VideoCodec: WVC1", Log())
                 Assert.Contains("AudioCodec: WMAPRO", Log())
                 Assert.Contains("AudioChannels: 6", Log())
                 ' Exactly one prompt is shown, for the three-channel file; the batch goes on to
                 ' finish the six-channel one.
                 Assert.Equal({"[ERROR] Support/subEncodeProcessFiles: Unrecognised Audio Format: . Please let the developers know!"}, Prompts)
             End Sub)
        Assert.False(File.Exists(Output(three)))
        Assert.True(File.Exists(Output(six)))
        ' The failed file's filter settings were undone before the next file saved them.
        Assert.Equal(7, Registry.GetValue(Ac3Filter, "mask", ""))
    End Sub
End Class
