' Drives the form's status display while the encoder runs, and keeps the user's form choices and
' an Explorer menu entry in step with the controls. The encoder's state-change handler moves the
' job to pass 2 and cleans up when encoding stops. subReportPercentComplete reads that pass number
' to show either a cycling row of bullets or a percentage, both built from shared module fields.
' Settings load and save through My.Settings as mirror images of each other. The platform check
' switches the shared registry path before other code uses it.
Imports Microsoft.Win32
Imports WMEncoderLib

Partial Public Class form_Encode360
    Inherits System.Windows.Forms.Form

#Region "Support Subroutines"
    Private Sub subReportPercentComplete()
        Const strFunctionName As String = "Support/subReportPercentComplete"

        ' Only a running encoder has statistics to read. In any other state the call does nothing,
        ' so the label, title and bar keep what the last state change set.
        If objWMEncoder.RunState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING Then
            Dim intPercentComplete, intEstimatedDuration As Integer
            Dim objProgressStats As IWMEncStatistics = Nothing
            Dim objFileArchiveStats As WMEncoderLib.IWMEncFileArchiveStats = Nothing

            objProgressStats = objWMEncoder.Statistics
            objFileArchiveStats = objProgressStats.FileArchiveStats
            ' This value is read outside the Try, so a failure while fetching the statistics is
            ' not caught here.
            intEstimatedDuration = objFileArchiveStats.FileDuration * 10
            ' The bar is made visible on every running call, and the stopped state hides it again.
            toolStripProgressBar.Visible = True

            Try
                ' Pass 1 has no usable progress figure, so a growing row of bullets stands in as
                ' an activity indicator.
                If intPassNumber = 1 Then
                    ' We are encoding the First Pass
                    If strStatusPercentComplete.Length = 10 Then
                        ' The row is reset at ten and one bullet is then added, so it cycles from
                        ' one to ten bullets and is never empty.
                        strStatusPercentComplete = ""
                    End If
                    strStatusPercentComplete = strStatusPercentComplete & "•"
                    subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Status: " & strStatusPercentComplete, False)
                    toolStripLabel_Status.Text = "Encoding...  " & strStatusPercentComplete & " (" & intInputFileIndex & " of " & intInputFilesCount & ")"
                    Me.Text = strAppTitle & ": Encoding...  " & strStatusPercentComplete & " (" & intInputFileIndex & " of " & intInputFilesCount & ")"
                    notifyIcon.Text = strAppTitle & ": Encoding...  " & strStatusPercentComplete & " (" & intInputFileIndex & " of " & intInputFilesCount & ")"
                Else
                    ' We are encoding the Second Pass
                    intPercentComplete = CInt(intEstimatedDuration / intSourceDuration * 100)
                    ' The quotient is computed as a Double and rounded by CInt. If
                    ' intSourceDuration is zero, the quotient is infinite or NaN, so CInt throws
                    ' and the Catch logs the error without updating the display.
                    subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Percentage Complete: " & intPercentComplete & "%", False)
                    toolStripLabel_Status.Text = "Encoding...  " & intPercentComplete.ToString() & "% Complete (" & intInputFileIndex & " of " & intInputFilesCount & ")"
                    Me.Text = strAppTitle & ": Encoding...  " & intPercentComplete.ToString() & "% Complete (" & intInputFileIndex & " of " & intInputFilesCount & ")"
                    notifyIcon.Text = strAppTitle & ": Encoding...  " & intPercentComplete.ToString() & "% Complete (" & intInputFileIndex & " of " & intInputFilesCount & ")"
                    ' A percentage above 100 still appears in the text but is not written to the
                    ' bar, whose Value setter throws for values beyond its Maximum.
                    If intPercentComplete <= 100 Then toolStripProgressBar.Value = intPercentComplete
                End If
            Catch ex As Exception
                subLogDebugInfo(LOG_ERROR & " " & strFunctionName & ": " & ex.Message, True)
            Finally
                ' Only the local statistics references are released here; the encoder object
                ' itself stays with the form.
                objFileArchiveStats = Nothing
                objProgressStats = Nothing
            End Try
        End If
    End Sub
    Private Sub ToolStripMenuItem_SaveSettingsAsDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_SaveSettingsAsDefaults.Click
        Const strFunctionName As String = "Support/ToolStripMenuItem_SaveSettingsAsDefaults_Click"
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Event Raised", False)

        subSaveFormDefaults()
    End Sub
    Private Sub toolStripMenuItem_ShowDebugInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripMenuItem_ShowDebugInfo.Click
        Const strFunctionName As String = "Support/toolStripMenuItem_ShowDebugInfo_Click"
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Event Raised", False)

        form_DebugInfo.Show()
    End Sub
    ''' <summary>
    ''' Runs on each encoder state change. Its side effects at END_PREPROCESS and STOPPED decide
    ''' what subReportPercentComplete shows and whether the next file may start.
    ''' </summary>
    Private Sub subEventEncoderStateChange(ByVal wmeEncoderState As WMEncoderLib.WMENC_ENCODER_STATE) Handles objWMEncoder.OnStateChange
        Const strFunctionName As String = "Support/subEventEncoderStateChange"
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Event Raised: " & wmeEncoderState.ToString(), False)

        ' States not listed below leave this as Nothing, so the status label is cleared and the
        ' log line ends empty.
        Dim strRunState As String = Nothing
        Select Case wmeEncoderState
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STARTING
                strRunState = "Encoding Starting"
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING
                If boolTwoPassEncoding Then
                    If intPassNumber = 1 Then
                        strRunState = "Encoder Running Pass 1 of 2 (No Preview)"
                    Else
                        strRunState = "Encoder Running Pass 2 of 2"
                    End If
                Else
                    strRunState = "Encoder Running Pass 1 of 1"
                End If
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_END_PREPROCESS
                strRunState = "Encoder End Preprocess"
                ' Switching to 2 here is what moves subReportPercentComplete from bullets to a
                ' percentage. A two-pass run must reach this state before its second pass reports
                ' numbers.
                intPassNumber = 2
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_PAUSING
                strRunState = "Encoder Pausing"
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_PAUSED
                strRunState = "Encoder Paused"
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPING
                strRunState = "Encoder Stopping"
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
                strRunState = "Encoding Finished"
                ' Between files of a batch the progress timer is left running; it is disabled only
                ' once the batch is marked complete.
                If boolBatchComplete Then
                    timerPercentComplete.Enabled = False
                End If
                toolStripProgressBar.Visible = False
                Me.Text = strAppTitle
                notifyIcon.Text = strAppTitle
                ' Cleanup runs on every stop, whether the file finished or was stopped. It runs
                ' before boolStartNext signals that the next file may begin.
                subRemoveSourceGroupCollection()
                subEncodeRegistryCleanup()
                boolStartNext = True
        End Select

        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": strRunState: " & strRunState, False)
        toolStripLabel_Status.Text = strRunState
        ' Only RUNNING shows Stop. Every other state, including starting and paused, offers Start.
        Select Case wmeEncoderState
            Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING
                button_StartEncoding.Text = "Stop Encoding"
            Case Else
                button_StartEncoding.Text = "Start Encoding"
        End Select
    End Sub
    Private Sub subDetermineOSPlatform()
        Const strFunctionName As String = "Support/subDetermineOSPlatform"
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Event Raised", False)

        ' The registry path changes only on a 64-bit system; otherwise it keeps its 32-bit default.
        If Environment.Is64BitOperatingSystem Then
            ' Anything that reads strRegistryArchitecturePath before this runs gets the 32-bit
            ' path, even on a 64-bit system.
            bln64BitArchitecture = True
            strRegistryArchitecturePath = strRegistry64BitArchitecturePath
            subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Platform: x64", False)
        Else
            subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Platform: x86", False)
        End If
    End Sub
    Private Sub subLoadFormDefaults()
        Const strFunctionName As String = "Support/subLoadFormDefaults"
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Event Raised", False)

        ' The values are restored in the same order subSaveFormDefaults stores them. A stored
        ' index beyond a combo box's items, or a quality outside the NumericUpDown's range, makes
        ' that setter throw, and the remaining assignments are skipped.
        comboBox_VideoCodec.SelectedIndex = My.Settings.VideoCodec
        numericUpDown_VideoBitRateQuality.Value = My.Settings.VideoQuality
        checkBox_AutoScale.Checked = My.Settings.AutoScale
        comboBox_TVResolution.SelectedIndex = My.Settings.TVResolution
        comboBox_OutputSize.SelectedIndex = My.Settings.OutputSize
        numericUpDown_AudioBitRateQuality.Value = My.Settings.AudioQuality
        checkBox_AudioDownMix.Checked = My.Settings.AudioDownMix
        checkBox_MoveEncodedFiles.Checked = My.Settings.MoveEncodedFiles
        textBox_MoveEncodedFiles.Text = My.Settings.MoveEncodedFilesPath
        checkBox_MoveProcessedFiles.Checked = My.Settings.MoveProcessedFiles
        textBox_MoveProcessedFiles.Text = My.Settings.MoveProcessedFilesPath
        checkBox_UseAviSynth.Checked = My.Settings.UseAviSynth
        checkBox_EncodeSubtitles.Checked = My.Settings.EncodeSubtitles
    End Sub
    Private Sub subSaveFormDefaults()
        Const strFunctionName As String = "Support/subSaveFormDefaults"
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Event Raised", False)

        ' Each of the thirteen values loaded by subLoadFormDefaults is written back here, so a
        ' control added to one method must be added to the other.
        My.Settings.VideoCodec = comboBox_VideoCodec.SelectedIndex
        My.Settings.VideoQuality = numericUpDown_VideoBitRateQuality.Value
        My.Settings.AutoScale = checkBox_AutoScale.Checked
        My.Settings.TVResolution = comboBox_TVResolution.SelectedIndex
        My.Settings.OutputSize = comboBox_OutputSize.SelectedIndex
        My.Settings.AudioQuality = numericUpDown_AudioBitRateQuality.Value
        My.Settings.AudioDownMix = checkBox_AudioDownMix.Checked
        My.Settings.MoveEncodedFiles = checkBox_MoveEncodedFiles.Checked
        My.Settings.MoveEncodedFilesPath = textBox_MoveEncodedFiles.Text
        My.Settings.MoveProcessedFiles = checkBox_MoveProcessedFiles.Checked
        My.Settings.MoveProcessedFilesPath = textBox_MoveProcessedFiles.Text
        My.Settings.UseAviSynth = checkBox_UseAviSynth.Checked
        My.Settings.EncodeSubtitles = checkBox_EncodeSubtitles.Checked
        ' Without Save, the new values would last only for this run.
        My.Settings.Save()
    End Sub
    Private Function funcBuildSupportedFormatsList() As String
        Const strFunctionName As String = "Support/funcBuildSupportedFormatsList"
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": Event Raised", False)

        ' The list starts as Nothing, which & treats as an empty string, so the first extension
        ' ends up last. The ten shown formats give twenty patterns.
        Dim strSupportedFormatsList As String = Nothing
        ' Extension
        For Each strExtension As String In arrSupportedFormats
            ' Prepending reverses the order and leaves a trailing semicolon. Each extension is
            ' given in both cases, for dialogs that match patterns case by case. For {"AVI", "AVS"}
            ' the result is "*.AVS;*.avs;*.AVI;*.avi;".
            strSupportedFormatsList = "*." & strExtension & ";*." & strExtension.ToLower() & ";" & strSupportedFormatsList
        Next
        subLogDebugInfo(LOG_INFO & " " & strFunctionName & ": " & strSupportedFormatsList, False)
        ' Example: "Supported Video Files|*.AVS;*.avs;*.AVI;*.avi;|All Files|*.*" for an
        ' OpenFileDialog filter.
        Return "Supported Video Files|" & strSupportedFormatsList & "|All Files|*.*"
    End Function
    Private Sub toolStripMenuItem_ShowEncode360InExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripMenuItem_ShowEncode360InExplorer.Click
        ' The check mark alone decides which branch runs; the registry is not read here.
        If toolStripMenuItem_ShowEncode360InExplorer.Checked = True Then
            toolStripMenuItem_ShowEncode360InExplorer.Checked = False
            ' Command is deleted before its parent because DeleteSubKey refuses a key that still
            ' has subkeys. The False argument suppresses the error when a key is already missing.
            My.Computer.Registry.ClassesRoot.DeleteSubKey("*\shell\Encode360\Command", False)
            My.Computer.Registry.ClassesRoot.DeleteSubKey("*\shell\Encode360", False)
        Else
            toolStripMenuItem_ShowEncode360InExplorer.Checked = True
            ' An empty value name sets the key's default value, which Explorer shows as the menu
            ' text, with & marking the access key. The * key applies the entry to every file type,
            ' and SetValue creates any missing keys.
            My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\*\shell\Encode360", "", "&Process with Encode360", RegistryValueKind.String)
            ' Both the program path and %1 are quoted, so paths containing spaces each reach the
            ' program as a single argument.
            My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\*\shell\Encode360\Command", "", """" & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".Exe"" ""%1""", RegistryValueKind.String)
        End If
    End Sub
#End Region
End Class
