' Runs a batch of conversions to WMV, one file at a time, for every file listed in the form's list
' view. For each file, subEncodeProcessFiles first calls subDetermineFileProperties. That routine
' runs FFMpeg on the input, or on a one-line AviSynth script that wraps it, and parses FFMpeg's
' error output into class-level fields and labels for duration, streams, resolution, frame rate,
' channels and bit rates. It then calls subDetermineOutputResolution, which fits the source size
' into the TV resolution chosen on the form. The encode routine turns those fields and the form's
' settings into profile and job records, starts the encoder and polls with DoEvents until
' boolStartNext is set elsewhere; it can then move the output and input files. These routines
' share data only through class fields, so the probe must run before those fields are read for
' each file; a failed file is logged and skipped, while the stop button ends the batch.
Partial Public Class form_Encode360
    Inherits System.Windows.Forms.Form

#Region "Encoding"

    Private Sub subEncodeProcessFiles()
        '*********************************************************************
        'Purpose:   This routine handles the Encoding Proccess
        '*********************************************************************

        '*********************************************************************
        'Local Variable Declarations
        '*********************************************************************
        Dim wmeEncParams As New profileInfo '[module_Globals]
        ' wmeEncParams and asxInfo are made once for the whole batch and refilled for each file. A
        ' field that a file's branch does not set, such as the video fields for an audio-only
        ' file, keeps the value from the previous file.
        Dim asxInfo As New encodeInfo '[module_Globals]
        Dim strFunctionName As String = "Support/subEncodeProcessFiles"

        Dim strOutputCodec As String

        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        boolBatchComplete = False
        boolStopButtonPressed = False
        ' The file count and the file's position are kept in class fields. item.Index is
        ' zero-based, so the first file is stored as 1.
        intInputFilesCount = listView.Items.Count

        For Each item As ListViewItem In listView.Items

            strInputFileName = item.Text
            intInputFileIndex = item.Index + 1

            ' The output goes beside the input under the same base name, with only the extension
            ' changed to .WMV.
            strOutputFileName = IO.Path.ChangeExtension(My.Computer.FileSystem.GetFileInfo(strInputFileName).FullName, ".WMV")

            Try

                ' The probe must come first because it fills the stream flags and every source
                ' field read below. subEncodeRegistrySetup is paired with subEncodeRegistryCleanup
                ' in the Catch below.
                Call subDetermineFileProperties(strInputFileName)
                Call subEncodeRegistrySetup()

                If boolVideoStream Then

                    wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                    ' The frame rate is turned into a five-digit whole number by removing the dot
                    ' and padding with zeros. For example, "29.97" becomes "2997" and then 29970,
                    ' "25" becomes 25000, and "23.976" is already five digits at 23976.
                    strVideoFPS = strVideoFPS.Replace(".", "").Trim()
                    Select Case strVideoFPS.Length
                        Case 1
                            strVideoFPS = strVideoFPS & "0000"
                        Case 2
                            strVideoFPS = strVideoFPS & "000"
                        Case 3
                            strVideoFPS = strVideoFPS & "00"
                        Case 4
                            strVideoFPS = strVideoFPS & "0"
                    End Select

                    strOutputCodec = Nothing

                    ' A SelectedIndex outside 0 to 2 leaves the video codec as Nothing.
                    Select Case comboBox_VideoCodec.SelectedIndex
                        Case 0
                            strOutputCodec = "WMV8"
                        Case 1
                            strOutputCodec = "WMV9"
                        Case 2
                            strOutputCodec = "WVC1"
                    End Select


                    'Copy variables to custom class (module_Globals.profileInfo)
                    wmeEncParams.intVideoBitRate = intVideoBitRate
                    ' The quality spinner's value is stored in the class field as well as copied
                    ' into the profile.
                    intVideoBitRateQuality = numericUpDown_VideoBitRateQuality.Value()
                    wmeEncParams.wmeVideoBitRateMode = wmeVideoBitRateMode
                    wmeEncParams.intVideoQuality = intVideoBitRateQuality
                    wmeEncParams.lngVideoFPS = CLng(strVideoFPS)
                    ' With auto-scale checked, the profile takes the size that
                    ' subDetermineOutputResolution computed for this file during the probe;
                    ' otherwise it keeps the source size.
                    If checkBox_AutoScale.Checked Then
                        wmeEncParams.intVideoHeight = intOutputVideoHeight
                        wmeEncParams.intVideoWidth = intOutputVideoWidth
                    Else
                        wmeEncParams.intVideoHeight = intVideoHeight
                        wmeEncParams.intVideoWidth = intVideoWidth
                    End If
                    wmeEncParams.strVideoCodec = strOutputCodec

                End If

                If boolAudioStream Then

                    wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED

                    strOutputCodec = Nothing

                    ' Down-mixing is applied before the mapping below, so any source layout is
                    ' encoded as stereo.
                    If checkBox_AudioDownMix.Checked = True Then
                        strAudioChannels = "2"
                    End If

                    ' Maps FFMpeg's channel text to a codec and a channel count: "MONO" gives
                    ' WMASTD with 1 channel, "STEREO" gives WMASTD with 2, and "5:1" gives WMAPRO
                    ' with 6. The field is a string, so the count is stored back as text and
                    ' converted to Integer when it is copied into the profile.
                    Select Case strAudioChannels
                        Case "1", "1.1", "MONO" 'Mono
                            strOutputCodec = "WMASTD"
                            strAudioChannels = 1
                        Case "2", "2.1", "STEREO" 'Stereo
                            strOutputCodec = "WMASTD"
                            strAudioChannels = 2
                        Case "3.1", "4"
                            strOutputCodec = "WMAPRO"
                            strAudioChannels = 4
                        Case "4:1", "5"
                            strOutputCodec = "WMAPRO"
                            strAudioChannels = 5
                        Case "5:1", "6"
                            strOutputCodec = "WMAPRO"
                            strAudioChannels = 6
                        Case "6:1", "7"
                            strOutputCodec = "WMAPRO"
                            strAudioChannels = 7
                        ' An unknown layout throws into the Catch below, so this file is reported
                        ' as failed and the loop goes on to the next file.
                        Case Else
                            Throw New System.Exception("Unrecognised Audio Format: " & strAudioChannels & ". Please let the developers know!")
                    End Select

                    ' A 48000 Hz source is given 24 bits per sample; any other rate, such as
                    ' 44100, is given 16.
                    Select Case intAudioHz
                        Case 48000
                            intAudioBPS = 24
                        Case Else
                            intAudioBPS = 16
                    End Select

                    'Copy variables to custom class (module_Globals.profileInfo)
                    wmeEncParams.intAudioBitRate = intAudioBitRate
                    wmeEncParams.wmeAudioBitRateMode = wmeAudioBitRateMode
                    wmeEncParams.intAudioBPS = intAudioBPS
                    wmeEncParams.intAudioHz = intAudioHz
                    intAudioBitRateQuality = numericUpDown_AudioBitRateQuality.Value()
                    wmeEncParams.intAudioQuality = intAudioBitRateQuality
                    wmeEncParams.intAudioChannels = strAudioChannels
                    wmeEncParams.strAudioCodec = strOutputCodec

                End If

                ' Logs each profile value exactly as it is passed on, which includes values left
                ' over from a previous file for a stream this file lacks.
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoBitRate: " & wmeEncParams.intVideoBitRate.ToString(), False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoBitRateMode: " & wmeEncParams.wmeVideoBitRateMode, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoQuality: " & wmeEncParams.intVideoQuality, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoFPS: " & wmeEncParams.lngVideoFPS, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoHeight: " & wmeEncParams.intVideoHeight, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoWidth: " & wmeEncParams.intVideoWidth, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoCodec: " & wmeEncParams.strVideoCodec, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": AudioBitRate: " & wmeEncParams.intAudioBitRate, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": AudioBitRateMode: " & wmeEncParams.wmeAudioBitRateMode, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": AudioBPS: " & wmeEncParams.intAudioBPS, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": AudioHz: " & wmeEncParams.intAudioHz, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": AudioQuality: " & wmeEncParams.intAudioQuality, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": AudioChannels: " & wmeEncParams.intAudioChannels, False)
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": AudioCodec: " & wmeEncParams.strAudioCodec, False)

                asxInfo.source = strInputFileName
                asxInfo.destination = strOutputFileName
                ' The profile is built from wmeEncParams. Every other job setting is fixed: no
                ' DRM, no cropping, standard video optimisation, a single pass, and a title taken
                ' from the input's base name.
                asxInfo.wmeProfile = funcEncodeCreateProfile(wmeEncParams)
                asxInfo.drmProfile = "None"
                asxInfo.title = IO.Path.GetFileNameWithoutExtension(strInputFileName)
                asxInfo.description = "Created with " & strAppTitle
                asxInfo.author = strAppTitle
                asxInfo.copyright = ""
                asxInfo.crop = False
                asxInfo.cropLeft = 0
                asxInfo.cropTop = 0
                asxInfo.cropRight = 0
                asxInfo.cropBottom = 0
                asxInfo.preProc = WMEncoderLib.WMENC_VIDEO_OPTIMIZATION.WMENC_VIDEO_STANDARD
                asxInfo.twoPass = False

                ' boolStartNext is cleared before the encoder starts. Without this, a True left over
                ' from the previous file would end the wait below at once; cleared after the start,
                ' it would undo an encoder that has already stopped during the DoEvents below.
                boolStartNext = False
                Dim boolStart As Boolean = funcEncodeFile(asxInfo)

                ' The status is set and the message queue is pumped once so the label repaints
                ' before the start result is checked.
                toolStripLabel_Status.Text = "Initialising Encoder..."
                Application.DoEvents()

                If boolStart = False Then
                    Throw New System.Exception("funcEncodeFile failed, but threw no exception. How rude!")
                End If

                Call subLogDebugInfo("[INFO] " & strFunctionName & ": Start Encode", False)

                ' Polls once a second while DoEvents lets the UI, including the stop button, keep
                ' running. Nothing inside the loop sets boolStartNext, so the loop ends only when
                ' other code sets it.
                While boolStartNext = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(1000)
                End While

                ' Cancelling is turned into an exception so that it takes the same Catch path as a
                ' failure, where Exit Sub then ends the whole batch.
                If boolStopButtonPressed Then
                    Throw New System.Exception("Encoding Process was cancelled")
                End If

                ' MoveFile without overwrite throws if a file with that name already exists in the
                ' target folder. That exception lands in the Catch, so the file is reported as
                ' failed even though it was encoded.
                If checkBox_MoveEncodedFiles.Checked Then
                    My.Computer.FileSystem.MoveFile(strOutputFileName, textBox_MoveEncodedFiles.Text & "\" & My.Computer.FileSystem.GetFileInfo(strOutputFileName).Name)
                    Call subLogDebugInfo("[INFO] " & strFunctionName & ": Move Encoded File: " & strOutputFileName & " > " & textBox_MoveEncodedFiles.Text & "\" & My.Computer.FileSystem.GetFileInfo(strOutputFileName).Name, False)
                End If

                If checkBox_MoveProcessedFiles.Checked Then
                    My.Computer.FileSystem.MoveFile(strInputFileName, textBox_MoveProcessedFiles.Text & "\" & My.Computer.FileSystem.GetFileInfo(strInputFileName).Name)
                    Call subLogDebugInfo("[INFO] " & strFunctionName & ": Move Processed File: " & strInputFileName & " > " & textBox_MoveEncodedFiles.Text & "\" & textBox_MoveProcessedFiles.Text & "\" & My.Computer.FileSystem.GetFileInfo(strInputFileName).Name, False)
                End If


            Catch ex As Exception

                Call subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)
                ' A file that failed before its encoder stopped still holds the run's filter
                ' settings; they are undone here, before the next file saves them as the user's.
                Call subEncodeRegistryCleanup()

                ' On cancel, Exit Sub leaves boolBatchComplete False. On failure, only the status
                ' is set and the loop continues; the next file's probe then replaces the status
                ' text.
                If boolStopButtonPressed = True Then
                    toolStripLabel_Status.Text = "Encoding Cancelled"
                    Exit Sub
                Else
                    toolStripLabel_Status.Text = "Encoding Failed"
                End If

            End Try

        Next

        ' This is reached only when every item has been tried without a cancel. With an empty list
        ' it is set at once.
        boolBatchComplete = True

    End Sub

#End Region

#Region "Filenames"

    ''' <summary>
    ''' Fills the stream flags, source fields and info labels for one file. It runs FFMpeg with only
    ''' an input argument, reads that process's error output line by line, and treats Duration lines
    ''' and video and audio Stream lines separately. It then derives the aspect ratio and frame-rate
    ''' fallback and, for video only, calls subDetermineOutputResolution.
    ''' </summary>
    Private Sub subDetermineFileProperties(ByVal file As String)
        '*********************************************************************
        'Purpose:   This routine determines the files properties
        '*********************************************************************

        '*********************************************************************
        'Local Variable Declarations
        '*********************************************************************
        Dim strFunctionName As String = "Support/subDetermineFileProperties"
        Dim arrFFMpegOutput As String()
        Dim processFFMpeg As Process
        Dim strFFMpegOutputLine As String
        Dim strAviSynthFile As String = Nothing

        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' The flags are cleared first, so a file without a matching Stream line counts as having
        ' no such stream. The other source fields are not cleared and keep their previous values
        ' until they are overwritten.
        boolVideoStream = False
        boolAudioStream = False

        toolStripLabel_Status.Text = "Analysing File Properties..."
        Application.DoEvents()

        'Make temporary AviSynth File
        If boolUseAviSynth Then

            strFunctionName = "Support/subDetermineFileProperties/UseAviSynthAVSBuild"
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)

            Try

                Dim strExtension As String

                ' Extension keeps the leading dot, so ".avs" and ".AVS" both match the Case below.
                strExtension = My.Computer.FileSystem.GetFileInfo(file).Extension

                ' Extension keeps its leading dot and the name's case, so both are evened out here.
                Select Case strExtension.ToUpper
                    Case ".AVS"
                        strAviSynthFile = file
                    Case Else
                        ' The script name has no folder part, so the script is written to the
                        ' process's current directory and deleted from there later. It holds a
                        ' single DirectShowSource call on the input.
                        strAviSynthFile = IO.Path.GetFileNameWithoutExtension(file) & ".AVS"
                        Dim writerAvs As IO.TextWriter = My.Computer.FileSystem.OpenTextFileWriter(strAviSynthFile, False)
                        writerAvs.WriteLine("directshowsource(""" & file & """)")
                        writerAvs.Close()
                        writerAvs = Nothing
                End Select

            Catch ex As Exception

                Call subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)

                ' If the script cannot be written, the routine returns early with both stream
                ' flags still False and the labels unchanged.
                Exit Sub

            End Try

        End If

        'Run FFMpeg
        strFunctionName = "Support/subDetermineFileProperties/ExecuteFFMpeg"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)

        processFFMpeg = New Process

        Try

            With processFFMpeg
                ' UseShellExecute must be False for standard error to be redirected. Given only -i
                ' and no output file, FFMpeg prints the input's details to standard error and
                ' exits without encoding.
                .StartInfo.UseShellExecute = False
                .StartInfo.RedirectStandardError = True
                .StartInfo.CreateNoWindow = True
                ' FFMpeg.Exe is expected in the application's own directory.
                .StartInfo.FileName = My.Application.Info.DirectoryPath & "\FFMpeg.Exe"
                If boolUseAviSynth Then
                    .StartInfo.Arguments = "-i """ & strAviSynthFile & """"
                Else
                    .StartInfo.Arguments = "-i """ & file & """"
                End If
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": Execute: " & .StartInfo.FileName & " " & .StartInfo.Arguments, False)
                ' A failed start is only logged. Reading StandardError below then throws on the
                ' unstarted process, and the outer Catch logs that too, so both stream flags stay
                ' False.
                .Start()
            End With

        Catch ex As Exception

            Call subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)

        End Try

        strFunctionName = "Support/subDetermineFileProperties/ProcessFFMpeg"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)

        ' Process FFMPEG output to grab file information e.g. Audio Bitrate etc
        arrFFMpegOutput = Nothing
        strFFMpegOutputLine = Nothing

        Try

            ' All of the error output is read in one go and split into lines, and each line is
            ' then tested on its own.
            arrFFMpegOutput = processFFMpeg.StandardError.ReadToEnd.Split(vbCrLf)
            ' FFmpeg is waited for once its output has been read, since it cannot end while the
            ' pipe it writes to is full. Close then releases the process's handles.
            processFFMpeg.WaitForExit()
            processFFMpeg.Close()
            For Each strFFMpegOutputLine In arrFFMpegOutput
                ' A line that cannot be read, such as "bitrate: N/A", is logged and skipped; the
                ' lines after it are still read.
                Try
                    ' A typical line is "Duration: 00:01:23.45, start: 0.000000, bitrate: 1234
                    ' kb/s". Once upper-cased and split on commas, it gives a duration of
                    ' "00:01:23.45" and an overall bit rate of 1234.
                    If strFFMpegOutputLine.ToUpper.Contains("DURATION:") Then
                        'Check for Duration strings 
                        strFFMpegOutputLine = strFFMpegOutputLine.ToUpper
                        strFFMpegOutputLine = strFFMpegOutputLine.Trim
                        Call subLogDebugInfo("[INFO] " & strFunctionName & ": FFMpeg Output Line: " & strFFMpegOutputLine, False)

                        Dim arrFFMpegOutputLine As String() = strFFMpegOutputLine.ToUpper.Split(",")
                        For Each arrFFMpegOutputLineSection As String In arrFFMpegOutputLine
                            If arrFFMpegOutputLineSection.Contains("DURATION") Then
                                strVideoDuration = arrFFMpegOutputLineSection.Replace("DURATION:", "")
                                strVideoDuration = strVideoDuration.Trim
                            End If
                            If arrFFMpegOutputLineSection.Contains("BITRATE") Then
                                ' Spaces left around the number are accepted by the Integer
                                ' conversion. A bit rate found later on a video stream line
                                ' replaces this overall figure.
                                intVideoBitRate = arrFFMpegOutputLineSection.Replace("BITRATE:", "").Replace("KB/S", "")
                            End If
                        Next
                    ElseIf strFFMpegOutputLine.ToUpper.Contains("STREAM #") And strFFMpegOutputLine.ToUpper.Contains("VIDEO") Then
                        'Check For Video Stream
                        boolVideoStream = True
                        ' Drops everything up to and including the line's first colon. In "STREAM
                        ' #0.0: VIDEO: ..." the first colon is at index 11; the search in the
                        ' ":"-prefixed copy starts at 11 and finds that same colon one place
                        ' later, at 12, so Substring(12) keeps " VIDEO: ...". A line with no colon
                        ' makes IndexOf throw, and the inner Catch skips that line.
                        strFFMpegOutputLine = strFFMpegOutputLine.ToUpper.Substring((":" & strFFMpegOutputLine).IndexOf(":", strFFMpegOutputLine.IndexOf(":")))
                        strFFMpegOutputLine = strFFMpegOutputLine.Trim
                        Call subLogDebugInfo("[INFO] " & strFunctionName & ": FFMpeg Output Line: " & strFFMpegOutputLine, False)

                        Dim arrFFMpegOutputLine As String() = strFFMpegOutputLine.ToUpper.Split(",")
                        For Each arrFFMpegOutputLineSection As String In arrFFMpegOutputLine
                            ' Each comma section is tested against every pattern. For example, "
                            ' VIDEO: MPEG4" gives the type "MPEG4", and " YUV420P" is kept as the
                            ' pixel format.
                            If arrFFMpegOutputLineSection.Contains("VIDEO:") Then
                                strVideoType = arrFFMpegOutputLineSection.Replace("VIDEO:", "")
                                strVideoType = strVideoType.Trim
                            End If
                            If arrFFMpegOutputLineSection.Contains("YUV") Or arrFFMpegOutputLineSection.Contains("RGB") Then
                                strVideoFormat = arrFFMpegOutputLineSection
                                strVideoFormat = strVideoFormat.Trim
                            End If
                            ' Example: "1280X720" splits on "X" into a width of 1280 and a height of
                            ' 720. Only a section whose first word is digits, X, digits is read, so an X
                            ' elsewhere, as in a codec's name, is no resolution.
                            If arrFFMpegOutputLineSection.Trim.Split(" ")(0) Like "#*X#*" Then
                                arrVideoResolution = arrFFMpegOutputLineSection.Trim.Split(" ")(0).Split("X")
                                intVideoWidth = arrVideoResolution(0).Trim
                                intVideoHeight = arrVideoResolution(1).Trim
                            End If
                            ' For example, " 25.00 FPS(R)" leaves "25.00", which the encode
                            ' routine later turns into 25000.
                            If arrFFMpegOutputLineSection.Contains("FPS(R)") Then
                                strVideoFPS = arrFFMpegOutputLineSection.Replace("FPS(R)", "")
                                strVideoFPS = strVideoFPS.Trim
                            End If
                            If arrFFMpegOutputLineSection.Contains("KB/S)") Then
                                intVideoBitRate = arrFFMpegOutputLineSection.Replace("KB/S", "")
                            End If
                        Next

                    ElseIf strFFMpegOutputLine.ToUpper.Contains("STREAM #") And strFFMpegOutputLine.ToUpper.Contains("AUDIO") Then
                        'Check For Audio Stream
                        boolAudioStream = True
                        strFFMpegOutputLine = strFFMpegOutputLine.ToUpper.Substring((":" & strFFMpegOutputLine).IndexOf(":", strFFMpegOutputLine.IndexOf(":")))
                        strFFMpegOutputLine = strFFMpegOutputLine.Trim
                        Call subLogDebugInfo("[INFO] " & strFunctionName & ": FFMpeg Output Line: " & strFFMpegOutputLine, False)

                        Dim arrFFMpegOutputLine As String() = strFFMpegOutputLine.ToUpper.Split(",")
                        For Each arrFFMpegOutputLineSection As String In arrFFMpegOutputLine
                            If arrFFMpegOutputLineSection.Contains("AUDIO:") Then
                                ' Sections are read the same way as video ones: "AUDIO: MP3" gives
                                ' "MP3", "48000 HZ" gives 48000, and a section with "KB/S" gives
                                ' the audio bit rate.
                                strAudioType = arrFFMpegOutputLineSection.Replace("AUDIO: ", "")
                                strAudioType = strAudioType.Trim
                            End If
                            If arrFFMpegOutputLineSection.Contains("HZ") Then
                                intAudioHz = arrFFMpegOutputLineSection.Replace(" HZ", "")
                            End If
                            ' Only sections containing one of these four channel texts are
                            ' recorded, and the text is kept whole, such as "STEREO", for the
                            ' encode routine to map. Any other layout leaves strAudioChannels
                            ' unchanged from before.
                            If arrFFMpegOutputLineSection.Contains("MONO") Or arrFFMpegOutputLineSection.Contains("STEREO") Or arrFFMpegOutputLineSection.Contains("4:1") Or arrFFMpegOutputLineSection.Contains("5:1") Then
                                strAudioChannels = arrFFMpegOutputLineSection
                                strAudioChannels = strAudioChannels.Trim
                            End If
                            If arrFFMpegOutputLineSection.Contains("KB/S") Then
                                intAudioBitRate = arrFFMpegOutputLineSection.Replace("KB/S", "")
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Call subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)
                End Try

            Next

        Catch ex As Exception

            Call subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)

        End Try

        ' Only a script made above is deleted; an input that is itself a script is the user's own.
        If boolUseAviSynth And strAviSynthFile <> file Then

            strFunctionName = "Support/subDetermineFileProperties/UseAviSynthCleanup"
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)

            Try

                My.Computer.FileSystem.DeleteFile(strAviSynthFile)

            Catch ex As Exception

                Call subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)

            End Try

        End If

        ' Aspect ratios below 1.5 are shown as 4:3 and those at 1.5 or above as 16:9. For example,
        ' 720x576 is 1.25, giving 4:3, and 1280x720 is 1.78, giving 16:9.
        If boolVideoStream Then

            strFunctionName = "Support/subDetermineFileProperties/VideoStreamProcess"
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)

            If (intVideoWidth / intVideoHeight) < 1.5 Then
                strVideoAspectRatio = "4:3"
            End If

            If (intVideoWidth / intVideoHeight) >= 1.5 Then
                strVideoAspectRatio = "16:9"
            End If

            ' The text is compared as a number. Any rate under 5, including 0, is replaced by
            ' 29.97, which is stored as the text "29.97" and normalised to 29970 later.
            If strVideoFPS < 5 Then
                Call subLogDebugInfo("[WARNING] " & strFunctionName & ": FPS Below 5. Defaulting to 29.97", False)
                strVideoFPS = 29.97
            End If

            label_VideoDuration.Text = strVideoDuration
            label_VideoType.Text = strVideoType
            label_VideoResolution.Text = intVideoWidth & "x" & intVideoHeight
            label_InputResolution.Text = intVideoWidth & "x" & intVideoHeight
            label_VideoAspectRatio.Text = strVideoAspectRatio
            label_VideoBitRate.Text = intVideoBitRate
            label_VideoFPS.Text = strVideoFPS


            ' The output size is recomputed only for files that have video, and only after the
            ' source width and height above are set.
            Call subDetermineOutputResolution()

        Else

            ' Without video, the labels show N/A, and the output size fields keep the values from
            ' an earlier file.
            label_VideoDuration.Text = "N/A"
            label_VideoType.Text = "N/A"
            label_VideoResolution.Text = "N/A"
            label_VideoAspectRatio.Text = "N/A"
            label_VideoBitRate.Text = "N/A"
            label_VideoFPS.Text = "N/A"

        End If

        If boolAudioStream Then

            strFunctionName = "Support/subDetermineFileProperties/AudioStreamProcess"
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)

            label_AudioType.Text = strAudioType
            label_AudioHz.Text = intAudioHz
            label_AudioChannels.Text = strAudioChannels
            label_AudioBitRate.Text = intAudioBitRate

        Else

            label_AudioType.Text = "N/A"
            label_AudioHz.Text = "N/A"
            label_AudioChannels.Text = "N/A"
            label_AudioBitRate.Text = "N/A"

        End If

        ' Clears the "Analysing" status set at the start once the labels are filled.
        toolStripLabel_Status.Text = Nothing

    End Sub

    ''' <summary>
    ''' Works out the output frame size and stores it in intOutputVideoWidth and
    ''' intOutputVideoHeight, which the encode routine uses when auto-scale is checked. It reads the
    ''' TV size from the combo box and scales the source to fit inside that size while keeping the
    ''' source's own proportions. It then applies the output-size fraction and makes each side even.
    ''' </summary>
    Private Sub subDetermineOutputResolution()
        '*********************************************************************
        'Purpose:   This routine determines the clips ratios, resolutions etc
        '*********************************************************************

        '*********************************************************************
        'Local Variable Declarations
        '*********************************************************************
        Dim strFunctionName As String = "Support/subDetermineOutputResolution"

        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' An item may carry a note in brackets after the size. Only the text before "(" is split
        ' on "x", so "1280x720 (HD)" gives 1280 and 720.
        If comboBox_TVResolution.SelectedItem.ToString.Contains("(") Then
            Dim arrResolution As String() = comboBox_TVResolution.SelectedItem.ToString.Trim.Substring(0, comboBox_TVResolution.SelectedItem.ToString.IndexOf("(")).Split("x")
            intTVWidth = arrResolution(0)
            intTVHeight = arrResolution(1)
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": TV Resolution: " & arrResolution(0) & "x" & arrResolution(1), False)
        Else
            Dim arrResolution As String() = comboBox_TVResolution.SelectedItem.ToString.Trim.Split("x")
            intTVWidth = arrResolution(0)
            intTVHeight = arrResolution(1)
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": TV Resolution: " & arrResolution(0) & "x" & arrResolution(1), False)
        End If

        If comboBox_OutputSize.SelectedItem IsNot Nothing Or comboBox_TVResolution.SelectedItem IsNot Nothing Then
            ' A source width of 0 means no size was parsed, so nothing is recomputed and the
            ' previous output size stays.
            If intVideoWidth <> 0 Then

                ' An index outside 0 to 3 leaves dblResolutionFraction at whatever value it last
                ' held.
                Select Case comboBox_OutputSize.SelectedIndex
                    Case 0
                        dblResolutionFraction = 1
                    Case 1
                        dblResolutionFraction = (0.75)
                    Case 2
                        dblResolutionFraction = (0.5)
                    Case 3
                        dblResolutionFraction = (0.25)
                End Select

                Dim TVAspectRatio As Double = intTVWidth / intTVHeight
                Dim VideoAspectRatio As Double = intVideoWidth / intVideoHeight
                Dim _dblVideoScale As Double = 0

                ' When the TV shape is wider than the video, the height limits the scale;
                ' otherwise the width does. Either way, the whole frame fits inside the TV size.
                If TVAspectRatio > VideoAspectRatio Then
                    _dblVideoScale = intTVHeight / intVideoHeight
                Else
                    _dblVideoScale = intTVWidth / intVideoWidth
                End If

                Call subLogDebugInfo("[INFO] " & strFunctionName & ": VideoScale: " & dblResolutionFraction, False)

                ' The halves are assigned to Integers, so they are rounded first. Doubling the
                ' rounded, scaled halves below makes both output sides even.
                Dim _intVideoWidthHalved As Integer
                _intVideoWidthHalved = intVideoWidth / 2 * dblResolutionFraction

                Dim _intVideoHeightHalved As Integer
                _intVideoHeightHalved = intVideoHeight / 2 * dblResolutionFraction

                ' For a 640x480 source into 1280x720 at fraction 1: 1.78 > 1.33, so the scale is
                ' 720/480 = 1.5. The halves are 320 and 240, giving 2*480 by 2*360, which is
                ' 960x720. At fraction 0.5, the result is 480x360.
                intOutputVideoWidth = 2 * (Math.Round(_intVideoWidthHalved * _dblVideoScale))
                intOutputVideoHeight = 2 * (Math.Round(_intVideoHeightHalved * _dblVideoScale))

                label_OutputResolution.Text = intOutputVideoWidth & "x" & intOutputVideoHeight

            End If
        End If

        ' Clears any status text once the output size has been worked out.
        toolStripLabel_Status.Text = Nothing

    End Sub

#End Region

End Class
