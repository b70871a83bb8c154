' Filters and queues input files, checks for required external components, reads the command line,
' and changes ffdshow and AC3Filter registry settings for the length of an encode run.
' subParseCommandLine collects arguments that name existing files and passes them to
' subListViewAddFiles, which keeps only files whose extension appears in arrSupportedFormats.
' subComponentCheck probes registry values and files, and for each missing required component it
' offers a download or ends the process. subEncodeRegistrySetup saves the current registry values
' into form-level fields, and subEncodeRegistryCleanup reads those fields back, so setup has to
' run before cleanup. Both methods read checkBox_EncodeSubtitles, so the subtitle values are
' restored only if that box is still checked at cleanup.
Imports WMEncoderLib

Partial Public Class form_Encode360
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The properties display at the end tests the whole list's count, not the number of files
    ''' added. It runs only when the list ends up with exactly one item, so adding one file to a
    ''' list that already has items shows nothing.
    ''' </summary>
    Private Sub subListViewAddFiles(ByVal arrFiles() As String)
        Const strFunctionName As String = "Support/subListViewAddFiles"

        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' The extension is taken by finding the last dot in the path with a dot prefixed, which
        ' shifts the index past the dot. For "C:\v\clip.avi" the index is 10, so Substring gives
        ' "avi". A path with no dot yields the whole path. The comparison ignores case.
        Dim _
            boolFileHasKnownExtension As Boolean, _
            strFileExtensionFromString As String, _
            strFile, strSupportedFormat As String

        ' Get through array of files
        For Each strFile In arrFiles
            ' Get the Extension from the string provided
            strFileExtensionFromString = strFile.Substring(("." & strFile).LastIndexOf("."))

            ' Init Extension check to False
            boolFileHasKnownExtension = False

            ' Determine extension validity
            For Each strSupportedFormat In arrSupportedFormats
                ' FilePath's End extension is in known format?
                If strSupportedFormat.ToUpper = strFileExtensionFromString.ToUpper Then
                    ' The loop does not stop at the first match, so duplicate entries in
                    ' arrSupportedFormats are harmless.
                    boolFileHasKnownExtension = True
                End If
            Next
            ' A path that is already in the list is added again as a separate item.
            If boolFileHasKnownExtension Then
                ' Only add items that have a known extension
                listView.Items.Add(strFile)
                subLogDebugInfo("[INFO] " & strFunctionName & ": Added: " & strFile, False)
            Else
                subLogDebugInfo("[INFO] " & strFunctionName & ": Ignored: " & strFile, False)
            End If
        Next

        ' One item?
        If listView.Items.Count = 1 Then
            ' Display item's properties
            subDetermineFileProperties(listView.Items(0).Text)
        End If
    End Sub

    Private Sub subComponentCheck()
        Const strFunctionName As String = "Support/subComponentCheck"

        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        Dim strWMEncoderCheck As String    ' Check for WM Encoder
        ' GetValue returns Nothing when the key is absent and the "" default when only the value
        ' is absent, and CStr turns both into an empty string. Either case counts as not
        ' installed.
        strWMEncoderCheck = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" & _
                                strRegistryArchitecturePath & "\Microsoft\Windows Media\Encoder", "Version", ""))
        subLogDebugInfo("[INFO] " & strFunctionName & ": WMEncoder RegCheckResult: " & strWMEncoderCheck, False)
        If strWMEncoderCheck = "" Then
            ' If the key's version data is empty, then obviously there is not much of a key, so complain
            Select Case MsgBox("Windows Media Encoder does not seem to be installed. This is a required component of " & _
                         strAppTitle & "." & vbCrLf & "Do you want to download it now?", MsgBoxStyle.Question + _
                         MsgBoxStyle.OkCancel, strAppTitle)
                Case MsgBoxResult.Ok
                    ' After the download page is opened, the remaining checks still run.
                    Process.Start("xdg-open", strWMEDownloadURL)
                    Exit Select
                Case MsgBoxResult.Cancel
                    ' Ends the whole process at once with exit code 0, so the later component
                    ' checks and any form setup never run.
                    Environment.Exit(0)
                Case Else
                    Exit Select
            End Select
        End If

        Dim boolFFMpegCheck As Boolean          ' Check for FFMpeg.Exe
        boolFFMpegCheck = My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath _
                & "\FFMpeg.Exe")
        subLogDebugInfo("[INFO] " & strFunctionName & ": FFMpeg FileCheckResult: " & CStr(boolFFMpegCheck), False)
        If Not boolFFMpegCheck Then
            ' If the file does not exist, then complain
            Select Case MsgBox("FFMpeg.Exe does not seem to be in the Encode360 application folder. " & _
                         "This is a required component of " & strAppTitle & "." & vbCrLf & _
                         "Do you want to download it now?", MsgBoxStyle.Question + _
                         MsgBoxStyle.OkCancel, strAppTitle)
                Case MsgBoxResult.Ok
                    Process.Start("xdg-open", strFFMpegDownloadURL)
                    Exit Select
                Case MsgBoxResult.Cancel
                    Environment.Exit(0)
                Case Else
                    Exit Select
            End Select
        End If

        Dim boolFFDShowCheck As Boolean         ' Check for FFDShow
        ' If the "pth" value is missing, the probed path becomes "\FFDShow.AX", which is relative
        ' to the root of the current drive.
        boolFFDShowCheck = My.Computer.FileSystem.FileExists(CStr(My.Computer.Registry.GetValue( _
           "HKEY_LOCAL_MACHINE\" & strRegistryArchitecturePath & "\GNU\ffdshow", "pth", "")) & "\FFDShow.AX")
        subLogDebugInfo("[INFO] " & strFunctionName & ": FFDShow FileCheckResult: " & CStr(boolFFDShowCheck), False)
        If Not boolFFDShowCheck Then
            ' If the file does not exist, then complain
            Select Case MsgBox("FFDShow does not seem to be installed. This is a required component of " & _
                         strAppTitle & "." & vbCrLf & "Do you want to download it now?", MsgBoxStyle.Question + _
                         MsgBoxStyle.OkCancel, strAppTitle)
                Case MsgBoxResult.Ok
                    Process.Start("xdg-open", strFFDShowDownloadURL)
                    Exit Select
                Case MsgBoxResult.Cancel
                    Environment.Exit(0)
                Case Else
                    Exit Select
            End Select
        End If

        ' AviSynth check
        Dim boolAviSynthCheck As Boolean
        ' Reads the key's default (unnamed) value as the install folder and looks for the
        ' DirectShowSource plugin inside it.
        boolAviSynthCheck = My.Computer.FileSystem.FileExists(CStr(My.Computer.Registry.GetValue( _
           "HKEY_LOCAL_MACHINE\" & strRegistryArchitecturePath & "\AVISynth", "", "")) & _
           "\Plugins\DirectShowSource.dll")
        subLogDebugInfo("[INFO] " & strFunctionName & ": AviSynth FileCheckResult: " & CStr(boolAviSynthCheck), False)
        ' AviSynth is optional: when it is missing the user is not prompted and only its checkbox
        ' is disabled.
        If boolAviSynthCheck Then
            ' File exists
        Else
            ' File doesn't exist
            checkBox_UseAviSynth.Enabled = False
            ' The ampersand keeps U as the checkbox's access key.
            checkBox_UseAviSynth.Text = "&Use AviSynth (not installed)"
        End If
    End Sub

    Private Sub subParseCommandLine()
        Const strFunctionName As String = "Support/subParseCommandLine"

        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        Dim _
            arrCmdLineFiles() As String, _
            strCmdLineArguments As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        Try
            strCmdLineArguments = My.Application.CommandLineArgs
            Dim _
                i As Integer = 0, _
                j As Integer = 0

            If strCmdLineArguments.Count > 0 Then
                For i = 0 To strCmdLineArguments.Count - 1
                    subLogDebugInfo("[INFO] " & strFunctionName & ": Argument: " & strCmdLineArguments.Item(i).ToUpper, _
                            False)
                    ' Switches match in any case because of ToUpper, but file paths are stored
                    ' with their original spelling.
                    Select Case _
                            (strCmdLineArguments.Item(i).ToUpper)
                        Case "/AUTO"
                            ' This only requires that some argument follows /AUTO. With the
                            ' arguments "clip.avi /AUTO", i+1 equals the count, so the exception
                            ' is thrown, and the file already collected is never queued because
                            ' the add step is skipped.
                            If i + 1 < strCmdLineArguments.Count Then
                                ' Yes, automatic encoding mode was specified
                                boolAutomaticMode = True
                            Else
                                Throw New Exception("Automatic mode was specified, but no files were specified!")
                            End If
                        Case Else
                            ' Arguments that are neither /AUTO nor an existing file, such as
                            ' unknown switches, are dropped without being logged.
                            If My.Computer.FileSystem.FileExists(strCmdLineArguments.Item(i)) Then
                                ' add entry to list
                                ReDim Preserve arrCmdLineFiles(j)
                                ' The array grows by one slot per file, so UBound always equals j
                                ' here and j counts the files stored.
                                arrCmdLineFiles(UBound(arrCmdLineFiles)) = strCmdLineArguments.Item(i)
                                j = j + 1
                            End If
                            Exit Select
                    End Select
                Next i
                ' The array stays Nothing when no argument named an existing file.
                If arrCmdLineFiles IsNot Nothing AndAlso arrCmdLineFiles.Length > 0 Then subListViewAddFiles(arrCmdLineFiles)
            End If
        Catch ex As Exception
            ' Any failure, including the /AUTO error, is only logged, and the form goes on with
            ' whatever state was set before the throw.
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before the encode and be paired with subEncodeRegistryCleanup. The current values
    ''' are saved first, because the writes below overwrite them. A value that is missing is saved
    ''' as empty, and cleanup then deletes the run's value again.
    ''' </summary>
    Private Sub subEncodeRegistrySetup()
        Const strFunctionName As String = "Support/subEncodeRegistrySetup"

        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' Each read comes before the Try, so an exception while reading reaches the caller without
        ' being logged. A DWord value comes back as its decimal text.
        strFFDShowMP3PreserveKey = CStr( _
                My.Computer.Registry.GetValue( _
                "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\GNU\ffdshow_audio", "mp3", ""))
        subLogDebugInfo("[INFO] " & strFunctionName & ": strFFDShowMP3PreserveKey: " & strFFDShowMP3PreserveKey, False)

        strFFDShowIsSubtitlesPreserveKey = CStr( _
                My.Computer.Registry.GetValue( _
                "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\GNU\ffdshow\default", _
                "isSubtitles", ""))
        subLogDebugInfo("[INFO] " & strFunctionName & ": strFFDShowIsSubtitlesPreserveKey: " & _
                strFFDShowIsSubtitlesPreserveKey, False)

        strFFDShowSubAutoFlnmPreserveKey = CStr( _
                My.Computer.Registry.GetValue( _
                "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\GNU\ffdshow\default", _
                "subAutoFlnm", ""))
        subLogDebugInfo("[INFO] " & strFunctionName & ": strFFDShowSubAutoFlnmPreserveKey: " & _
                strFFDShowSubAutoFlnmPreserveKey, False)

        strAC3FilterOutputMaskPreserveKey = CStr( _
                My.Computer.Registry.GetValue( _
                "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\AC3Filter\preset\Default", "mask", ""))
        subLogDebugInfo("[INFO] " & strFunctionName & ": strAC3FilterOutputMaskPreserveKey: " & _
                strAC3FilterOutputMaskPreserveKey, False)

        Try
            ' Change Registry Keys accordingly for encode run
            subLogDebugInfo("[INFO] " & strFunctionName & ": Changing Keys...", False)
            ' mp3 is set to 0 on every run, whatever the checkboxes say.
            My.Computer.Registry.SetValue( _
                 "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\GNU\ffdshow_audio", "mp3", "0", _
                 Microsoft.Win32.RegistryValueKind.DWord)
            ' When subtitles are off, both subtitle values are left exactly as the user had them.
            If Me.checkBox_EncodeSubtitles.Checked Then
                My.Computer.Registry.SetValue( _
                     "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\GNU\ffdshow\default", "isSubtitles", _
                     "1", Microsoft.Win32.RegistryValueKind.DWord)
                My.Computer.Registry.SetValue( _
                     "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\GNU\ffdshow\default", "subAutoFlnm", _
                     "1", Microsoft.Win32.RegistryValueKind.DWord)
            End If
            ' mask is written on every run with one of two values, so cleanup always has something
            ' to restore or delete.
            If Me.checkBox_AudioDownMix.Checked Then
                My.Computer.Registry.SetValue( _
                     "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\AC3Filter\preset\Default", "mask", "5", _
                     Microsoft.Win32.RegistryValueKind.DWord)
            Else
                My.Computer.Registry.SetValue( _
                     "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\AC3Filter\preset\Default", "mask", "63", _
                     Microsoft.Win32.RegistryValueKind.DWord)
            End If
        Catch ex As Exception
            ' A write that fails stops the writes after it but leaves the earlier ones in place.
            ' The saved fields still hold the original values for cleanup.
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saved strings are written back as DWord, so a saved "63" is restored as the number 63.
    ''' Values that were saved as empty were missing before the run, so they are deleted again.
    ''' </summary>
    Private Sub subEncodeRegistryCleanup()
        Const strFunctionName As String = "Support/subEncodeRegistryCleanup"

        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' OpenSubKey returns Nothing for a missing subkey and ?. then skips the delete.
        ' DeleteValue with False does not throw when the value is already gone.
        Try
            ' Reset Registry to original values if necessary
            If strFFDShowMP3PreserveKey <> "" Then My.Computer.Registry.SetValue( _
                 "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\GNU\ffdshow_audio", "mp3", _
                 strFFDShowMP3PreserveKey, Microsoft.Win32.RegistryValueKind.DWord) _
                 Else My.Computer.Registry.CurrentUser.OpenSubKey( _
                 strRegistryArchitecturePath & "\GNU\ffdshow_audio", True)?.DeleteValue("mp3", False)
            ' This reads the checkbox as it is now, which has to match its state at setup, or the
            ' subtitle values are either left as changed or deleted without reason.
            If Me.checkBox_EncodeSubtitles.Checked Then
                If strFFDShowIsSubtitlesPreserveKey <> "" Then My.Computer.Registry.SetValue( _
                     "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & _
                     "\GNU\ffdshow\default", "isSubtitles", strFFDShowIsSubtitlesPreserveKey, _
                     Microsoft.Win32.RegistryValueKind.DWord) _
                     Else My.Computer.Registry.CurrentUser.OpenSubKey( _
                     strRegistryArchitecturePath & "\GNU\ffdshow\default", True)?.DeleteValue("isSubtitles", False)
                If strFFDShowSubAutoFlnmPreserveKey <> "" Then My.Computer.Registry.SetValue( _
                      "HKEY_CURRENT_USER\" & strRegistryArchitecturePath & _
                      "\GNU\ffdshow\default", "subAutoFlnm", _
                      strFFDShowSubAutoFlnmPreserveKey, Microsoft.Win32.RegistryValueKind.DWord) _
                      Else My.Computer.Registry.CurrentUser.OpenSubKey( _
                      strRegistryArchitecturePath & "\GNU\ffdshow\default", True)?.DeleteValue("subAutoFlnm", False)
            End If

            ' mask always goes through restore or delete because setup always writes it.
            If strAC3FilterOutputMaskPreserveKey <> "" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strRegistryArchitecturePath & "\AC3Filter\preset\Default", "mask", strAC3FilterOutputMaskPreserveKey, Microsoft.Win32.RegistryValueKind.DWord) _
                 Else My.Computer.Registry.CurrentUser.OpenSubKey(strRegistryArchitecturePath & "\AC3Filter\preset\Default", True)?.DeleteValue("mask", False)
        Catch ex As Exception
            ' An error here, such as a saved value that cannot convert to a DWord, skips every
            ' restore after it.
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & ex.Message, True)
        End Try
    End Sub
End Class
