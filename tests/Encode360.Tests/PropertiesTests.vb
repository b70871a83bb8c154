Imports Encode360

''' <summary>
''' These tests select queue items and check the stream properties that the form reads from
''' FFMpeg.Exe output.
''' </summary>
Public Class PropertiesTests
    ''' <summary>
    ''' Index order is used by the tests: 0 duration, 1 to 5 video type, resolution, aspect, bit
    ''' rate and fps, 6 to 9 audio type, Hz, channels and bit rate.
    ''' </summary>
    Private Shared Function Shown(ByVal form As form_Encode360) As String()
        Return {form.label_VideoDuration.Text, form.label_VideoType.Text, form.label_VideoResolution.Text, form.label_VideoAspectRatio.Text,
                form.label_VideoBitRate.Text, form.label_VideoFPS.Text, form.label_AudioType.Text, form.label_AudioHz.Text,
                form.label_AudioChannels.Text, form.label_AudioBitRate.Text}
    End Function

    ''' <summary>
    ''' The selection is cleared first so that only the given items end up selected. DoEvents then
    ''' lets the form's selection handler fill the labels.
    ''' </summary>
    Private Shared Sub SelectOnly(ByVal form As form_Encode360, ByVal ParamArray indexes As Integer())
        form.listView.SelectedItems.Clear()
        For Each index As Integer In indexes
            form.listView.Items(index).Selected = True
        Next
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SelectingAFileShowsItsStreamsAndSeveralShowTheirCount()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm(Clip("clip.avi", "320x240", "25", 2), Clip("silent.avi", "640x360", "30000/1001", 0))
                 SelectOnly(form, 0)
                 Dim properties As String() = Shown(form)
                 ' StartsWith allows for the digits that follow the tenths in the duration.
                 Assert.StartsWith("00:00:02.0", properties(0))
                 Assert.Equal({"MPEG4", "320x240", "4:3"}, properties.Skip(1).Take(3))
                 ' The bit rates depend on the encoder's choice, so only a positive number is
                 ' required.
                 Assert.True(CInt(properties(4)) > 0)
                 Assert.Equal({"25.00", "AC3", "44100", "STEREO"}, properties.Skip(5).Take(4))
                 Assert.True(CInt(properties(9)) > 0)
                 SelectOnly(form, 1)
                 Assert.Equal({"640x360", "16:9", "29.97"}, {form.label_VideoResolution.Text, form.label_VideoAspectRatio.Text, form.label_VideoFPS.Text})
                 ' With no audio stream, all four audio labels read N/A.
                 Assert.Equal({"N/A", "N/A", "N/A", "N/A"}, Shown(form).Skip(6))
                 SelectOnly(form, 0, 1)
                 Assert.Equal("Selected 2 items", form.toolStripLabel_Status.Text)
                 ' With two items selected, the status shows the count and every property label is
                 ' blank.
                 Assert.All(Shown(form), Sub(text) Assert.Equal("", text))
             End Sub)
    End Sub

    <Fact>
    Public Sub WithAviSynthThePropertiesComeThroughATemporaryScript()
        Dim script As String = Path.Combine(Work, "own.avs")
        ' This script of the user's own wraps the same clip, so both items should show the same
        ' video properties.
        File.WriteAllText(script, "directshowsource(""" & Clip("clip.avi", "320x240", "25", 2) & """)")
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm(Clip("clip.avi", "320x240", "25", 2), script)
                 ' With AviSynth on, a plain video is read through a script named after it,
                 ' "clip.AVS", in the current folder.
                 form.checkBox_UseAviSynth.Checked = True
                 Try
                     SelectOnly(form, 0)
                     Assert.Contains("FFMpeg.Exe -i ""clip.AVS""", Log())
                     Assert.Equal({"MPEG4", "320x240", "4:3"}, Shown(form).Skip(1).Take(3))
                     ' That temporary script is deleted once the properties are read.
                     Assert.False(File.Exists(Path.Combine(Environment.CurrentDirectory, "clip.AVS")))
                     ' A script of the user's own is read as it is, and kept.
                     SelectOnly(form, 1)
                     ' The user's script is passed by its full path instead of through a generated
                     ' one.
                     Assert.Contains("FFMpeg.Exe -i """ & script & """", Log())
                     Assert.Equal({"MPEG4", "320x240", "4:3"}, Shown(form).Skip(1).Take(3))
                     Assert.True(File.Exists(script))
                 Finally
                     form.checkBox_UseAviSynth.Checked = False
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub TheParserAppliesItsRulesReadsPastWhatItCannotParseAndAnUnreadableFileShowsNothing()
        Dim bad As String = Path.Combine(Work, "bad.avi")
        File.WriteAllText(bad, "not a video")
        ' A video stream and 999 audio streams: FFMpeg.Exe writes more than a pipe holds.
        Dim many As String = Path.Combine(Work, "many.mkv")
        Run("ffmpeg", "-v error -y -f lavfi -i testsrc=size=160x120 -f lavfi -i anullsrc=r=192000:cl=stereo:n=16 -frames:v 1 -t 0.0001 -map 0:v" &
            String.Concat(Enumerable.Repeat(" -map 1:a", 999)) & " -c:v mpeg4 -c:a pcm_s16le """ & many & """")
        OnUi(Sub()
                 ' The items are: 720x480 at 2 fps with six channels, a mono clip, the text file,
                 ' a DNxHR clip, a raw MPEG-2 stream, and the 999-stream file.
                 Dim form As form_Encode360 = ShowMainForm(Clip("wide.avi", "720x480", "2", 6), Clip("mono.avi", "320x240", "25", 1), bad,
                     Clip("dnxhr.mkv", "352x288", "25", 0, 1, "dnxhd -profile:v dnxhr_lb -pix_fmt yuv422p"), Clip("elementary.m2v", "320x240", "25", 0, 1, "mpeg2video"), many)
                 SelectOnly(form, 0)
                 ' 720x480 is exactly 1.5 wide, so 16:9; a rate below 5 becomes 29.97; six channels read as 5:1.
                 Assert.Equal({"16:9", "29.97", "5:1"}, {form.label_VideoAspectRatio.Text, form.label_VideoFPS.Text, form.label_AudioChannels.Text})
                 SelectOnly(form, 1)
                 Assert.Equal("MONO", form.label_AudioChannels.Text)
                 SelectOnly(form, 2)
                 ' Output that cannot be parsed leaves every label at N/A, with no prompt.
                 Assert.All(Shown(form), Sub(text) Assert.Equal("N/A", text))
                 ' The X in the codec's name is no resolution.
                 SelectOnly(form, 3)
                 Assert.Equal({"DNXHD", "352x288"}, {form.label_VideoType.Text, form.label_VideoResolution.Text})
                 Assert.Empty(Prompts)
                 ' The bit rate of "bitrate: N/A" cannot be read; the stream lines after it still are.
                 SelectOnly(form, 4)
                 Assert.Equal({"N/A", "MPEG2VIDEO", "320x240"}, Shown(form).Take(3))
                 ' Prompts gathers every prompt in this OnUi run, and only the elementary stream
                 ' has added one.
                 Assert.Single(Prompts)
                 SelectOnly(form, 5)
                 ' The 999-stream file is still read to the end, and its stream details are filled
                 ' in.
                 Assert.Equal({"MPEG4", "160x120", "PCM_S16LE", "192000", "STEREO"}, {form.label_VideoType.Text, form.label_VideoResolution.Text, form.label_AudioType.Text, form.label_AudioHz.Text, form.label_AudioChannels.Text})
             End Sub)
    End Sub
End Class
