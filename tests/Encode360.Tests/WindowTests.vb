Imports Encode360
Imports Microsoft.Win32

''' <summary>
''' Each test drives form_Encode360 through its own controls and checks what the user would see:
''' labels, prompts, the clipboard, the registry, the tray icon or the process exit code.
''' </summary>
Public Class WindowTests
    <Fact>
    Public Sub TheOutputResolutionFollowsTheTVFrameAndFractionAndIsNAWithoutAutoScale()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm(Clip("vga.avi", "640x480", "25", 0))
                 form.checkBox_AutoScale.Checked = True
                 ' At full size, 640x480 fills this TV frame's height: 480 times 2.25 is 1080, and
                 ' 640 times 2.25 gives the 1440 width.
                 form.comboBox_TVResolution.SelectedIndex = 12
                 form.comboBox_OutputSize.SelectedIndex = 0
                 ' SelectionChangeCommitted only fires on a user change, not when SelectedIndex is
                 ' set in code, so the handler is raised by hand to recompute the label.
                 Raise(form.comboBox_TVResolution, "OnSelectionChangeCommitted", EventArgs.Empty)
                 Assert.Equal("1440x1080", form.label_OutputResolution.Text)
                 ' 3/4 of 320x240 halves is 240x180, scaled by 2.25 and doubled: 1080x810.
                 form.comboBox_OutputSize.SelectedIndex = 1
                 Raise(form.comboBox_OutputSize, "OnSelectionChangeCommitted", EventArgs.Empty)
                 Assert.Equal("1080x810", form.label_OutputResolution.Text)
                 ' A TV frame narrower than the video limits the width: 640x480 into 1280x1024 at full size.
                 form.comboBox_TVResolution.SelectedIndex = 10
                 ' The index is set before the TV combo's event is raised, so the recomputation
                 ' already uses full size.
                 form.comboBox_OutputSize.SelectedIndex = 0
                 Raise(form.comboBox_TVResolution, "OnSelectionChangeCommitted", EventArgs.Empty)
                 ' 1280 divided by 640 gives a factor of 2, which is smaller than 1024 divided by
                 ' 480, so 480 becomes 960.
                 Assert.Equal("1280x960", form.label_OutputResolution.Text)
                 form.checkBox_AutoScale.Checked = False
                 ' Clearing the check box updates the label with no raised event, because
                 ' CheckedChanged also fires when the value is set in code.
                 Assert.Equal("N/A", form.label_OutputResolution.Text)
                 Assert.False(form.comboBox_TVResolution.Enabled OrElse form.comboBox_OutputSize.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub SavedSettingsComeBackAtTheNextStart()
        ' The order matches the array read back in the second form, and 33D and 44D are Decimal
        ' because NumericUpDown.Value is Decimal; a boxed Integer 33 would not equal a boxed
        ' Decimal 33.
        Dim chosen As Object() = {0, 33D, False, 12, 3, 44D, True, True, "/tmp/encoded", True, "/tmp/sources", True, True}
        Try
            OnUi(Sub()
                     Dim form As form_Encode360 = ShowMainForm()
                     form.comboBox_VideoCodec.SelectedIndex = 0
                     form.numericUpDown_VideoBitRateQuality.Value = 33
                     form.checkBox_AutoScale.Checked = False
                     form.comboBox_TVResolution.SelectedIndex = 12
                     form.comboBox_OutputSize.SelectedIndex = 3
                     form.numericUpDown_AudioBitRateQuality.Value = 44
                     form.checkBox_AudioDownMix.Checked = True
                     form.checkBox_MoveEncodedFiles.Checked = True
                     form.textBox_MoveEncodedFiles.Text = "/tmp/encoded"
                     form.checkBox_MoveProcessedFiles.Checked = True
                     form.textBox_MoveProcessedFiles.Text = "/tmp/sources"
                     form.checkBox_UseAviSynth.Checked = True
                     form.checkBox_EncodeSubtitles.Checked = True
                     Assert.Equal(Keys.Control Or Keys.S, form.ToolStripMenuItem_SaveSettingsAsDefaults.ShortcutKeys)
                     form.ToolStripMenuItem_SaveSettingsAsDefaults.PerformClick()
                 End Sub)
            ' Reload re-reads the persisted values, so the second form sees what the click saved,
            ' not what is left in memory.
            Encode360.My.Settings.Reload()
            OnUi(Sub()
                     Dim form As form_Encode360 = ShowMainForm()
                     Assert.Equal(chosen, New Object() {form.comboBox_VideoCodec.SelectedIndex, form.numericUpDown_VideoBitRateQuality.Value, form.checkBox_AutoScale.Checked,
                         form.comboBox_TVResolution.SelectedIndex, form.comboBox_OutputSize.SelectedIndex, form.numericUpDown_AudioBitRateQuality.Value,
                         form.checkBox_AudioDownMix.Checked, form.checkBox_MoveEncodedFiles.Checked, form.textBox_MoveEncodedFiles.Text,
                         form.checkBox_MoveProcessedFiles.Checked, form.textBox_MoveProcessedFiles.Text, form.checkBox_UseAviSynth.Checked, form.checkBox_EncodeSubtitles.Checked})
                 End Sub)
        Finally
            ' Reset runs even when an assertion fails, so later tests start from the default
            ' settings.
            Encode360.My.Settings.Reset()
        End Try
    End Sub

    <Fact>
    Public Sub TheDebugWindowShowsTheLogCopiesItAndHidesOnClose()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 Assert.Equal(Keys.Control Or Keys.D, form.toolStripMenuItem_ShowDebugInfo.ShortcutKeys)
                 form.toolStripMenuItem_ShowDebugInfo.PerformClick()
                 ' The debug window is the project's default instance, so the same object is
                 ' checked after the click and after the close.
                 Dim debug As form_DebugInfo = Encode360.My.MyProject.Forms.form_DebugInfo
                 Assert.True(debug.Visible)
                 Assert.Contains("[INFO] Event/formEncode360Load: Event Raised", Log())
                 Assert.Contains("[INFO] Support/toolStripMenuItem_ShowDebugInfo_Click: Event Raised", Log())
                 debug.button_CopyToClipboard.PerformClick()
                 Assert.Equal({"The clipboard has been populated with the debug information"}, Prompts)
                 ' The clipboard must hold the whole log text, not just part of it.
                 Assert.Equal(Log(), Clipboard.GetText())
                 debug.button_Close.PerformClick()
                 Assert.False(debug.Visible)
                 ' Hiding the window leaves the logged entries in place.
                 Assert.Contains("[INFO] Support/toolStripMenuItem_ShowDebugInfo_Click: Event Raised", Log())
             End Sub)
    End Sub

    <Fact>
    Public Sub TheExplorerVerbIsToggledInTheRegistryAndReadBackAtTheNextStart()
        ' A verb under the * class applies to every file type in Explorer.
        Const verb As String = "HKEY_CLASSES_ROOT\*\shell\Encode360"
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 ' The item may already be checked from an earlier run; unchecking it first means
                 ' the next click always registers the verb.
                 If form.toolStripMenuItem_ShowEncode360InExplorer.Checked Then form.toolStripMenuItem_ShowEncode360InExplorer.PerformClick()
                 form.toolStripMenuItem_ShowEncode360InExplorer.PerformClick()
                 Assert.Equal("&Process with Encode360", Registry.GetValue(verb, "", Nothing))
                 ' The command quotes the executable path and passes the clicked file as "%1";
                 ' TrimEnd drops the trailing slash of the base directory before the file name is
                 ' added.
                 Assert.Equal("""" & AppContext.BaseDirectory.TrimEnd("/"c) & "\Encode360.Exe"" ""%1""", Registry.GetValue(verb & "\Command", "", Nothing))
             End Sub)
        ' A fresh form must take its checked state from the registry written above.
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 Assert.True(form.toolStripMenuItem_ShowEncode360InExplorer.Checked)
                 form.toolStripMenuItem_ShowEncode360InExplorer.PerformClick()
                 Assert.False(form.toolStripMenuItem_ShowEncode360InExplorer.Checked)
                 ' GetValue returns Nothing when the key does not exist, so this shows the Command
                 ' key is gone after the second click.
                 Assert.Null(Registry.GetValue(verb & "\Command", "", Nothing))
             End Sub)
    End Sub

    <Fact>
    Public Sub MinimizingHidesTheWindowBehindTheTrayIconAndADoubleClickBringsItBack()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 form.WindowState = FormWindowState.Minimized
                 ' Minimizing hides the form asynchronously, so the test polls with a limit of 5
                 ' instead of asserting at once.
                 WaitFor(Function() Not form.Visible, 5)
                 Assert.True(form.notifyIcon.Visible)
                 Raise(form.notifyIcon, "OnDoubleClick", EventArgs.Empty)
                 ' The pause and DoEvents let the queued restore messages run before the
                 ' visibility and state checks.
                 Threading.Thread.Sleep(1000)
                 Application.DoEvents()
                 Assert.True(form.Visible)
                 Assert.Equal(FormWindowState.Normal, form.WindowState)
                 Assert.False(form.notifyIcon.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsItsTextAndYesOpensTheDonationPage()
        ' Clearing the file first means any file found later was written during this test.
        File.Delete(Opened)
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 Answer = "No"
                 form.toolStripMenuItem_About.PerformClick()
                 ' A "No" answer must open nothing.
                 Assert.False(File.Exists(Opened))
                 Answer = "Yes"
                 form.toolStripMenuItem_About.PerformClick()
                 Assert.Equal(2, Prompts.Count)
                 ' Prompts(1) is the text shown by the second click, the one answered "Yes".
                 Assert.Contains("Encode360 2.0b2 is DonationWare.", Prompts(1))
             End Sub)
        ' The page opens outside the UI thread's work, so the wait runs after OnUi returns, with a
        ' limit of 10.
        Harness.WaitFor(Function() File.Exists(Opened), 10)
        Assert.Equal(strPayPalURL, File.ReadAllText(Opened).Trim())
    End Sub

    <Fact>
    Public Sub FileExitEndsTheStartedProgram()
        ' Started with the README's start command.
        Dim program As Process = KeysUntilItEnds(New ProcessStartInfo(Path.Combine(Stubs, "..", "encode360")), "registry", "alt+f Up Return")
        ' The keys open the File menu, Up wraps to its last item and Return activates it; exit
        ' code 0 means the program ended normally rather than being killed.
        Assert.True(program.HasExited)
        Assert.Equal(0, program.ExitCode)
    End Sub
End Class
