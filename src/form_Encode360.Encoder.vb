' Builds a Windows Media Encoder profile from a profileInfo and the class-level stream flags, then
' encodes one source file with the shared objWMEncoder. funcEncodeFile runs a fixed sequence of
' stages, each in its own Try. It resets the encoder, sets the session DRM profile, adds a source
' group with audio and/or video sources to match the profile's content type, and applies metadata,
' cropping, optimization and pass settings. It then names the output file, prepares and starts the
' encoder, and enables the progress timer. boolSourceGroupCollection records whether a group was
' added, so subRemoveSourceGroupCollection removes it only then. Duration and pass state are left
' in class fields for progress reporting.
Imports WMEncoderLib

Partial Public Class form_Encode360
    Inherits System.Windows.Forms.Form

#Region "Encoding Functions/Subs"

    ''' <summary>
    ''' Reuses the class-level wmeProfile instead of making a new object, so each call overwrites
    ''' the previous profile and the caller gets that same shared instance back. It picks the
    ''' content type and VBR modes from boolAudioStream and boolVideoStream. It adds a single
    ''' audience and fills in codec settings for each stream that is present. Any failure is logged
    ''' with a message box and rethrown.
    ''' </summary>
    Private Function funcEncodeCreateProfile(ByVal structEncodeInfo As profileInfo) As IWMEncProfile2
        '***	THIS FUNCTION CREATES A CUSTOM ENCODING PROFILE
        ' DECLARE FUNCTION-LEVEL VARIABLES
        Const strFunctionName As String = "Support/funcEncodeCreateProfile"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)
        Dim audienceObject As IWMEncAudienceObj
        Dim audCodecIndex As Integer
        Dim audCodecName As String
        Dim vidCodecIndex As Integer
        Dim vidCodecName As String
        ' CATCH ANY UNEXPECTED EXCEPTIONS
        Try
            ' Clear is needed because the profile object is shared between files; without it,
            ' audiences and settings from an earlier file would stay on this one.
            wmeProfile.Clear()
            wmeProfile.ProfileName = "Encode360Profile"
            ' The both-streams case is tested first; a file with both flags set never reaches the
            ' single-stream branches.
            If boolAudioStream = True And boolVideoStream = True Then
                subLogDebugInfo(vbTab & "AudioAndVideoStreamsDetected", False)
                ' funcEncodeFile switches on exactly these three content types.
                wmeProfile.ContentType = WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                ' The second index of VBRMode is the stream number, and 0 is the only stream of
                ' each type here. The bit-rate modes come straight from profileInfo.
                wmeProfile.VBRMode(WMENC_SOURCE_TYPE.WMENC_AUDIO, 0) = structEncodeInfo.wmeAudioBitRateMode
                wmeProfile.VBRMode(WMENC_SOURCE_TYPE.WMENC_VIDEO, 0) = structEncodeInfo.wmeVideoBitRateMode
            ElseIf boolAudioStream = True Then
                subLogDebugInfo(vbTab & "AudioStreamOnlyDetected", False)
                wmeProfile.ContentType = WMENC_CONTENT_ONE_AUDIO
                wmeProfile.VBRMode(WMENC_SOURCE_TYPE.WMENC_AUDIO, 0) = structEncodeInfo.wmeAudioBitRateMode
            ElseIf boolVideoStream = True Then
                subLogDebugInfo(vbTab & "VideoStreamOnlyDetected", False)
                wmeProfile.ContentType = WMENC_CONTENT_ONE_VIDEO
                wmeProfile.VBRMode(WMENC_SOURCE_TYPE.WMENC_VIDEO, 0) = structEncodeInfo.wmeVideoBitRateMode
            Else
                ' With neither stream present, the catch below passes the error on, and the file
                ' fails.
                Throw New Exception("No Audio or Video stream detected")
            End If
            ' Only one audience is added, at a total bit rate of 10,000,000 bits per second, so
            ' every per-stream index 0 below refers to this audience.
            audienceObject = wmeProfile.AddAudience(10000000)
            If boolAudioStream = True Then
                ' The helper turns the codec name into a FourCC and then into an index within
                ' wmeProfile's codec list; that index is what AudioCodec expects.
                audCodecIndex = funcGetAudioCodecIndex(structEncodeInfo.strAudioCodec)
                audCodecName = ""
                wmeProfile.EnumAudioCodec(audCodecIndex, audCodecName)
                audienceObject.AudioCodec(0) = audCodecIndex
                ' Channels, sample rate and quality come from profileInfo, but the last argument
                ' is the class field intAudioBPS rather than a profileInfo member.
                audienceObject.SetAudioConfig(0, structEncodeInfo.intAudioChannels, structEncodeInfo.intAudioHz, structEncodeInfo.intAudioQuality, intAudioBPS)
            End If
            If boolVideoStream = True Then
                vidCodecIndex = funcGetVideoCodecIndex(structEncodeInfo.strVideoCodec)
                vidCodecName = ""
                wmeProfile.EnumVideoCodec(vidCodecIndex, vidCodecName)
                ' Width, height, frame rate and quality come from profileInfo. The buffer size and
                ' key-frame distance below are fixed values, the same for every file.
                audienceObject.VideoCodec(0) = vidCodecIndex
                audienceObject.VideoWidth(0) = structEncodeInfo.intVideoWidth
                audienceObject.VideoHeight(0) = structEncodeInfo.intVideoHeight
                ' CInt throws on a frame rate beyond the Integer range. The catch then passes the
                ' error on, so no profile with the video settings only partly applied is used.
                audienceObject.VideoFPS(0) = CInt(structEncodeInfo.lngVideoFPS)
                audienceObject.VideoBufferSize(0) = 5000
                audienceObject.VideoCompressionQuality(0) = structEncodeInfo.intVideoQuality
                audienceObject.VideoKeyFrameDistance(0) = 10000
            End If
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Throw
        End Try
        ' RETURN VALUE FROM FUNCTION
        Return wmeProfile
    End Function

    ''' <summary>
    ''' Each stage logs its name and then runs in its own Try. A failure logs a message box and
    ''' leaves through Exit Function, which returns False, the Boolean default. From the
    ''' source-group stage on, a failure also removes the group. True means the encoder was
    ''' prepared, Start raised no error, and the progress timer was enabled.
    ''' </summary>
    Private Function funcEncodeFile(ByVal structEncodeInfo As encodeInfo) As Boolean
        '***	THIS FUNCTION ENCODES A FILE
        ' DECLARE FUNCTION-LEVEL VARIABLES
        Dim strFunctionName As String = "Encode/funcEncodeFile"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)
        ' Every stage except Start exits at once on failure. So only a failed Start reaches the
        ' final check with boolCancel set.
        Dim boolCancel As Boolean
        Dim intProfileContentType As Integer
        Dim sourceDuration As Integer
        Dim audioDuration As Integer
        Dim videoDuration As Integer
        Dim wmeSource As IWMEncSource
        Dim wmeVideoSource As IWMEncVideoSource2
        Dim wmeProfile As WMEncProfile2
        Dim wmeFile As IWMEncFile2
        Dim wmeDisplayInfo As IWMEncDisplayInfo
        Dim wmeSourceGroup As IWMEncSourceGroup
        Dim source2PassInt As Integer
        Dim video2PassInt As Integer
        ' SET DEFAULT VALUES
        boolCancel = False
        ' RESET THE WMENCODER OBJECT
        strFunctionName = "Encode/funcEncodeFile/ResetProfile"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            ' Reset clears the state the shared encoder kept from the previous file before this
            ' file's session is built.
            objWMEncoder.Reset()
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            boolCancel = True
            Exit Function
        End Try
        ' LOAD THE DRM PROFILE
        strFunctionName = "Encode/funcEncodeFile/ConfigureDRMProfile"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Dim wmeDRMContentAuthor As IWMDRMContentAuthor
        Dim wmeDRMProfileCollection As IWMDRMProfileCollection
        Dim wmeDRMProfile As IWMDRMProfile
        Dim wmeDRMProfileCustomData As Object
        Dim nProfile As Integer
        Try
            wmeDRMContentAuthor = objWMEncoder.EncoderDRMContentAuthor
            wmeDRMProfileCollection = wmeDRMContentAuthor.DRMProfileCollection
            ' "None" means no DRM; any other value is matched by name against the collection, and
            ' the loop stops at the first match.
            If structEncodeInfo.drmProfile <> "None" Then
                For nProfile = 0 To wmeDRMProfileCollection.Count - 1
                    If wmeDRMProfileCollection.Item(nProfile).Name = structEncodeInfo.drmProfile Then
                        wmeDRMProfile = wmeDRMProfileCollection.Item(nProfile)
                        Exit For
                    End If
                Next
                wmeDRMContentAuthor.SetSessionDRMProfile(wmeDRMProfile.ID, wmeDRMProfileCustomData)
            Else
                ' The None branch still calls SetSessionDRMProfile, passing the string form of
                ' DBNull, and then drops the local DRM references.
                wmeDRMContentAuthor.SetSessionDRMProfile(DBNull.Value.ToString, wmeDRMProfileCustomData)
                wmeDRMContentAuthor = Nothing
                wmeDRMProfileCollection = Nothing
                wmeDRMProfile = Nothing
                wmeDRMProfileCustomData = Nothing
            End If
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            boolCancel = True
            Exit Function
        End Try
        ' LOAD PROFILE
        strFunctionName = "Encode/funcEncodeFile/LoadProfile"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        ' This profile comes from the encodeInfo argument. The local wmeProfile hides the class
        ' field of the same name for the rest of this function.
        wmeProfile = structEncodeInfo.wmeProfile
        Try
            intProfileContentType = wmeProfile.ContentType
            ' Both VBR modes are read here as Integers; the two-pass stage uses them to choose a
            ' pass per stream for audio-plus-video profiles.
            source2PassInt = CInt(wmeProfile.VBRMode(WMENC_SOURCE_TYPE.WMENC_AUDIO, 0))
            video2PassInt = CInt(wmeProfile.VBRMode(WMENC_SOURCE_TYPE.WMENC_VIDEO, 0))
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            boolCancel = True
            Exit Function
        End Try
        ' INITIALIZE SOURCEGROUP AND SOURCEGROUPCOLLECTION
        strFunctionName = "Encode/funcEncodeFile/InitSourceGroup"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            ' The flag is set right after Add succeeds, so later failure paths and the final
            ' cancel branch know there is a group to remove.
            wmeSourceGroup = wmeSourceGroupCollection.Add("BatchEncode")
            boolSourceGroupCollection = True
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            boolCancel = True
            Exit Function
        End Try
        ' INITIALIZE AUDIO AND/OR VIDEO SOURCE
        strFunctionName = "Encode/funcEncodeFile/InitAudioVideoSource"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            ' Only the sources for the profile's content type are created. For audio only
            ' wmeVideoSource stays Nothing; for video only wmeSource stays Nothing.
            Select Case intProfileContentType
                Case WMENC_CONTENT_ONE_AUDIO
                    ' Every source that is created takes the same input file,
                    ' structEncodeInfo.source; audio and video are read from one file.
                    wmeSource = wmeSourceGroup.AddSource(WMENC_SOURCE_TYPE.WMENC_AUDIO)
                    wmeSource.SetInput(structEncodeInfo.source, "", "")
                Case WMENC_CONTENT_ONE_VIDEO
                    wmeVideoSource = wmeSourceGroup.AddSource(WMENC_SOURCE_TYPE.WMENC_VIDEO)
                    wmeVideoSource.SetInput(structEncodeInfo.source, "", "")
                Case WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                    wmeSource = wmeSourceGroup.AddSource(WMENC_SOURCE_TYPE.WMENC_AUDIO)
                    wmeSource.SetInput(structEncodeInfo.source, "", "")
                    wmeVideoSource = wmeSourceGroup.AddSource(WMENC_SOURCE_TYPE.WMENC_VIDEO)
                    wmeVideoSource.SetInput(structEncodeInfo.source, "", "")
                Case Else
                    ' Err.Raise inside the Try surfaces as an exception in the catch below, so
                    ' unsupported content types take the same cleanup path as other errors.
                    Err.Raise(-2147155969, , "BatchEncode does not support this type of Profile", , )
            End Select
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        ' INITIALIZE SOURCEGROUPCOLLECTION WITH PROFILE
        strFunctionName = "Encode/funcEncodeFile/InitSourceGroupCollection"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            ' The sources are added before the profile is attached. Making the group active is
            ' what lets PrepareToEncode and Start use it.
            wmeSourceGroup.Profile = wmeProfile
            wmeSourceGroupCollection.Active = wmeSourceGroup
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        ' TRANSFER ENCODE INFORMATION
        strFunctionName = "Encode/funcEncodeFile/ConfigureFileAttributes"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        ' Empty strings are skipped, so only the metadata fields that were actually provided are
        ' written to the encoder's display info.
        wmeDisplayInfo = objWMEncoder.DisplayInfo
        Try
            If structEncodeInfo.title <> "" Then wmeDisplayInfo.Title() = structEncodeInfo.title
            If structEncodeInfo.description <> "" Then wmeDisplayInfo.Description() = structEncodeInfo.description
            If structEncodeInfo.author <> "" Then wmeDisplayInfo.Author() = structEncodeInfo.author
            If structEncodeInfo.copyright <> "" Then wmeDisplayInfo.Copyright() = structEncodeInfo.copyright
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        ' APPLY CROPPING SPECIFIED IN ENCODE INFO
        strFunctionName = "Encode/funcEncodeFile/ConfigureCropping"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            Select Case intProfileContentType
                ' Only the content types with video have a video source. Touching wmeVideoSource
                ' for audio only would throw.
                Case WMENC_CONTENT_ONE_VIDEO, WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                    ' Cropping is applied only when encodeInfo.crop is True; otherwise the margins
                    ' are not set here.
                    If structEncodeInfo.crop = True Then
                        wmeVideoSource.CroppingBottomMargin = structEncodeInfo.cropBottom
                        wmeVideoSource.CroppingTopMargin = structEncodeInfo.cropTop
                        wmeVideoSource.CroppingLeftMargin = structEncodeInfo.cropLeft
                        wmeVideoSource.CroppingRightMargin = structEncodeInfo.cropRight
                    End If
            End Select
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        ' APPLY VIDEO OPTIMISATION PER SPECIFIED IN ENCODE INFO
        strFunctionName = "Encode/funcEncodeFile/ConfigureVideoOptimisation"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            Select Case intProfileContentType
                Case WMENC_CONTENT_ONE_VIDEO, WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                    ' The video optimization setting is copied from preProc only for content types
                    ' that have a video source.
                    wmeVideoSource.Optimization = structEncodeInfo.preProc
            End Select
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        ' CONFIGURE AUDIO AND/OR VIDEO PASSES
        strFunctionName = "Encode/funcEncodeFile/ConfigureAudioVideoPasses"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            ' The pass number is written into the sources here; boolTwoPassEncoding and
            ' intPassNumber stay in class fields for the progress code. A single-stream profile
            ' takes pass 1 whenever twoPass is True.
            Select Case intProfileContentType
                Case WMENC_CONTENT_ONE_AUDIO
                    If structEncodeInfo.twoPass = False Then
                        wmeSource.PreProcessPass() = 0
                        boolTwoPassEncoding = False
                    Else
                        wmeSource.PreProcessPass() = 1
                        boolTwoPassEncoding = True
                        intPassNumber = 1
                    End If
                Case WMENC_CONTENT_ONE_VIDEO
                    If structEncodeInfo.twoPass = False Then
                        wmeVideoSource.PreProcessPass() = 0
                        boolTwoPassEncoding = False
                    Else
                        wmeVideoSource.PreProcessPass() = 1
                        boolTwoPassEncoding = True
                        intPassNumber = 1
                    End If
                Case WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                    If structEncodeInfo.twoPass = False Then
                        wmeSource.PreProcessPass() = 0
                        wmeVideoSource.PreProcessPass() = 0
                        boolTwoPassEncoding = False
                    Else
                        ' For audio plus video with twoPass, each stream is chosen by its own VBR
                        ' mode: unconstrained gets 0, while none, peak and bitrate-based get 1.
                        ' For example, audio peak with video unconstrained gives audio 1 and video
                        ' 0, and boolTwoPassEncoding is still True. A mode not listed leaves that
                        ' source's pass unchanged.
                        Select Case source2PassInt
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                                wmeSource.PreProcessPass() = 1
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK
                                wmeSource.PreProcessPass() = 1
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                                wmeSource.PreProcessPass() = 0
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                                wmeSource.PreProcessPass() = 1
                        End Select
                        Select Case video2PassInt
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                                wmeVideoSource.PreProcessPass() = 1
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK
                                wmeVideoSource.PreProcessPass() = 1
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                                wmeVideoSource.PreProcessPass() = 0
                            Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                                wmeVideoSource.PreProcessPass() = 1
                        End Select
                        boolTwoPassEncoding = True
                        intPassNumber = 1
                    End If
                Case Else
                    Throw New Exception("Unsupported Profile")
            End Select
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        ' CONFIGURE OUTPUT FILE
        strFunctionName = "Encode/funcEncodeFile/ConfigureOutputFile"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        ' The output file object is fetched outside the Try; only setting the destination path is
        ' guarded.
        wmeFile = objWMEncoder.File
        Try
            wmeFile.LocalFileName = structEncodeInfo.destination
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        ' PREPARE ENCODER
        strFunctionName = "Encode/funcEncodeFile/EncoderPrepare"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        audioDuration = 0
        videoDuration = 0
        Try
            If boolCancel = False Then
                ' Remote administration is switched off before PrepareToEncode(True) readies the
                ' encoder for Start.
                objWMEncoder.RemoteAdmin = False
                objWMEncoder.PrepareToEncode(True)
            End If
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            ' Like every failure path after the source group was added, this one removes it again.
            Call subRemoveSourceGroupCollection()
            boolCancel = True
            Exit Function
        End Try
        Try
            ' Duration is in milliseconds; dividing by 1000 and applying CInt gives whole seconds,
            ' e.g. 125,400 ms becomes 125. For a video-only profile wmeSource is Nothing, so the
            ' call throws. The warning is logged without a message box and audioDuration stays 0.
            audioDuration = CInt(wmeSource.Duration() / 1000)
        Catch exceptionError As Exception
            subLogDebugInfo("[WARNING] " & strFunctionName & ": " & exceptionError.Message, False)
        End Try
        Try
            ' Same as the audio read. For an audio-only profile wmeVideoSource is Nothing, so
            ' videoDuration stays 0 and the audio duration is used.
            videoDuration = CInt(wmeVideoSource.Duration() / 1000)
        Catch exceptionError As Exception
            subLogDebugInfo("[WARNING] " & strFunctionName & ": " & exceptionError.Message, False)
        End Try
        ' A zero on one side means that stream is missing or unreadable, so the other side is
        ' used. When both are known the longer one wins, e.g. audio 125 and video 130 give 130. If
        ' both are 0 the result is 0.
        If audioDuration = 0 Then
            sourceDuration = videoDuration
        ElseIf videoDuration = 0 Then
            sourceDuration = audioDuration
        Else
            If videoDuration >= audioDuration Then
                sourceDuration = videoDuration
            Else
                sourceDuration = audioDuration
            End If
        End If
        ' Kept in a class field so the source length is still available after this function
        ' returns.
        intSourceDuration = sourceDuration
        ' ENCODING THE FILE
        strFunctionName = "Encode/funcEncodeFile/EncoderStart"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            ' Start runs only when boolEncodingContinue is True and no earlier stage failed. A
            ' Start error sets boolCancel, so the timer is not enabled and the group is removed
            ' below.
            If boolEncodingContinue = True And boolCancel = False Then objWMEncoder.Start()
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            boolCancel = True
        End Try
        strFunctionName = "Encode/funcEncodeFile/EncoderTimer"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Action Called", False)
        Try
            ' Turning the timer on begins the periodic subReportPercentComplete calls through
            ' timerEventPercentCompleteTick.
            If boolCancel = False Then Me.timerPercentComplete.Enabled = True
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
        End Try
        ' CATCH ANY CANCEL EVENTS
        If boolCancel = False Then
            Return True
        Else
            Call subRemoveSourceGroupCollection()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends a line prefixed with the time to the debug form's text box. The parts are not
    ''' zero-padded, so 9:05:03 shows as [9:5:3]. When boolError is True, it also shows a modal
    ''' error box with strAppTitle, which blocks until the user closes it.
    ''' </summary>
    Private Sub subLogDebugInfo(ByVal strDebugInfo As String, ByVal boolError As Boolean)
        ' LOG TEXT ENTRY TO TEXTBOX
        form_DebugInfo.richTextBox_Logging.AppendText("[" & System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute & ":" & System.DateTime.Now.Second & "] " & strDebugInfo & vbCrLf)
        If boolError = True Then MessageBox.Show(strDebugInfo, strAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Removes the first group in the collection, index 0, but only when boolSourceGroupCollection
    ''' says funcEncodeFile added one. Clearing the flag afterwards makes a second call do nothing.
    ''' If Remove throws, the error is shown and the flag stays True.
    ''' </summary>
    Private Sub subRemoveSourceGroupCollection()
        ' REMOVES THE SOURCEGROUPCOLLECTION FROM THE WMENCODER OBJECT
        Dim strFunctionName As String = "Encode/subRemoveSourceGroupCollection"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)
        Try
            If boolSourceGroupCollection = True Then
                wmeSourceGroupCollection.Remove(0)
                boolSourceGroupCollection = False
            End If
        Catch exceptionError As Exception
            subLogDebugInfo("[ERROR] " & strFunctionName & ": " & exceptionError.Message, True)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Any name not listed falls back to the WMASTD FourCC.
    ''' </summary>
    Private Function funcGetAudioCodecIndex(ByVal strAudioCodec As String) As Integer
        ' SET AUDIO CODEC
        Const strFunctionName As String = "Support/funcGetAudioCodecIndex"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)
        Dim audCodecFourCC As Integer
        ' The name is compared with the codec-name constants one by one. The chosen FourCC is then
        ' turned into an index for the class-level wmeProfile.
        Select Case strAudioCodec
            Case WMASTD
                audCodecFourCC = WMASTD_FOURCC
            Case WMAPRO
                audCodecFourCC = WMAPRO_FOURCC
            Case WMALSL
                audCodecFourCC = WMALSL_FOURCC
            Case WMSPEECH
                audCodecFourCC = WMSPEECH_FOURCC
            Case PCM
                audCodecFourCC = PCM_FOURCC
            Case Else
                audCodecFourCC = WMASTD_FOURCC
        End Select
        ' The returned index is a position in the profile's audio codec list, which
        ' funcEncodeCreateProfile assigns to AudioCodec(0).
        Return wmeProfile.GetCodecIndexFromFourCC(WMENC_SOURCE_TYPE.WMENC_AUDIO, audCodecFourCC)
    End Function

    ''' <summary>
    ''' Works like funcGetAudioCodecIndex, but for video: any name not listed falls back to the WMV9
    ''' FourCC, and the index comes from the video codec list of the class-level wmeProfile.
    ''' </summary>
    Private Function funcGetVideoCodecIndex(ByVal strVideoCodec As String) As Integer
        ' SET VIDEO CODEC
        Const strFunctionName As String = "Support/funcGetVideoCodecIndex"
        subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)
        Dim vidCodecFourCC As Integer
        Select Case strVideoCodec
            Case WMV7
                vidCodecFourCC = WMV7_FOURCC
            Case WMV8
                vidCodecFourCC = WMV8_FOURCC
            Case WMV9
                vidCodecFourCC = WMV9_FOURCC
            Case WVC1
                vidCodecFourCC = WVC1_FOURCC
            Case WMS9
                vidCodecFourCC = WMS9_FOURCC
            Case MP41
                vidCodecFourCC = MP41_FOURCC
            Case UNCOMP
                vidCodecFourCC = UNCOMP_FOURCC
            Case Else
                vidCodecFourCC = WMV9_FOURCC
        End Select
        ' The returned index is what funcEncodeCreateProfile assigns to VideoCodec(0).
        Return wmeProfile.GetCodecIndexFromFourCC(WMENC_SOURCE_TYPE.WMENC_VIDEO, vidCodecFourCC)
    End Function

#End Region

#Region "Support Functions/Subs"

    ''' <summary>
    ''' Runs on each tick while timerPercentComplete is enabled, which funcEncodeFile does only
    ''' after a start without errors; each tick reports progress once.
    ''' </summary>
    Private Sub timerEventPercentCompleteTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerPercentComplete.Tick
        ' FIRE SUB WHEN TIMER EVENT IS RAISED
        Call subReportPercentComplete()
    End Sub

#End Region

End Class
