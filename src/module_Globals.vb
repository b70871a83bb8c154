''' <summary>
''' Holds the program's shared state as module-level fields that the forms read and write directly,
''' next to fixed constants for log prefixes, encoder content flags, video optimisation modes and
''' codec identifiers. Fields such as the pass number, progress string, file index and batch flags
''' are set by the encoding form's handlers and read back by its progress display. Their meaning
''' therefore depends on the order in which those handlers run. Two structures group the settings
''' for one encode job and for one output profile.
''' </summary>
Module module_Globals
    ''' <summary>
    ''' Each prefix is prepended to a message passed to subLogDebugInfo, as in "[INFO] Support/...:
    ''' Event Raised".
    ''' </summary>
    Public Const LOG_INFO As String = "[INFO]"
    Public Const LOG_WARNING As String = "[WARNING]"
    Public Const LOG_ERROR As String = "[ERROR]"

#Region "Application Configuration Variables"
    ''' <summary>
    ''' This title is used as the prefix of the window and tray text while encoding runs, and
    ''' restored on its own when encoding stops.
    ''' </summary>
    Public strAppTitle As String = "Encode360 2.0b2"
    ''' <summary>
    ''' The extensions are listed in upper case. funcBuildSupportedFormatsList adds the lower-case
    ''' form of each and reverses the order when it builds the dialog filter.
    ''' </summary>
    Public arrSupportedFormats As String() = {"AVI", "AVS", "DIVX", "M2V", "MKV", "MP4", "MPG", "MPEG", "VOB", "XVID"}
    ' Technical Note: Adding new formats here should hopefully allow the user the ability to queue the files easily.
    Public boolAutomaticMode As Boolean = False
    Public boolUseAviSynth As Boolean = False
    Public strWMEDownloadURL As String = "http://www.microsoft.com/downloads/info.aspx?na=90&p=&SrcDisplayLang=en&SrcCategoryId=&SrcFamilyId=5691ba02-e496-465a-bba9-b2f1182cdf24&u=http%3a%2f%2fdownload.microsoft.com%2fdownload%2f8%2f1%2ff%2f81f9402f-efdd-439d-b2a4-089563199d47%2fWMEncoder.exe"
    Public strFFMpegDownloadURL As String = "http://mirror.example/ffmpeg"
    Public strFFDShowDownloadURL As String = "http://www.codecs.com/FFDShow_download.htm"
    Public strPayPalURL As String = "https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=developer%40mail%2eexample&item_name=Encode360&no_shipping=2&no_note=1&tax=0&currency_code=EUR&lc=IE&bn=PP%2dDonationsBF&charset=UTF%2d8"
    ''' <summary>
    ''' Registry paths are relative to a hive. The active one starts at the 32-bit path and is
    ''' switched to the WOW6432Node path when the platform check finds a 64-bit system.
    ''' </summary>
    Public Const strRegistry32BitArchitecturePath As String = "Software"
    Public Const strRegistry64BitArchitecturePath As String = "Software\WOW6432Node"
    ''' <summary>
    ''' Unlike the two constants, this field can be changed, so the platform check can point it at
    ''' the 64-bit path.
    ''' </summary>
    Public strRegistryArchitecturePath As String = strRegistry32BitArchitecturePath
    ''' <summary>
    ''' Set to True together with the path switch when the platform check finds a 64-bit system.
    ''' </summary>
    Public bln64BitArchitecture As Boolean = False
    Public intTVWidth As Integer = 0
    Public intTVHeight As Integer = 0
    Public dblResolutionFraction As Double = 0
#End Region

#Region "Property Subroutine Variables"
    ' Source File - Stream Information
    Public arrVideo As String() = Nothing
    Public strVideoDuration As String = Nothing
    ''' <summary>
    ''' In VB, assigning Nothing to a value type gives its default value. These Booleans therefore
    ''' start False and the Integer and enum fields start at 0; only the String and array fields
    ''' actually hold null.
    ''' </summary>
    Public boolVideoStream As Boolean = Nothing
    Public strVideoType As String = Nothing
    Public strVideoFormat As String = Nothing
    Public strVideoFPS As String = Nothing
    Public intVideoBitRate As Integer = Nothing
    Public wmeVideoBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE = Nothing
    Public intVideoBitRateQuality As Integer = Nothing
    Public arrVideoResolution As String() = Nothing
    Public intVideoWidth As Integer = Nothing
    Public intVideoHeight As Integer = Nothing
    Public strVideoAspectRatio As String = Nothing
    Public arrAudio As String() = Nothing
    Public boolAudioStream As Boolean = Nothing
    Public strAudioType As String = Nothing
    Public intAudioHz As Integer = Nothing
    Public intAudioBPS As Integer = Nothing
    Public strAudioChannels As String = Nothing
    Public intAudioBitRate As Integer = Nothing
    Public wmeAudioBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE = Nothing
    Public intAudioBitRateQuality As Integer = Nothing
#End Region

#Region "Global Processing Variables"
    ''' <summary>
    ''' This is the divisor of the second-pass percentage, computed as FileDuration × 10 /
    ''' intSourceDuration × 100. For example, a FileDuration of 30 against 600 gives 300 / 600 × 100
    ''' = 50%.
    ''' </summary>
    Public intSourceDuration As Integer
    Public intOutputVideoWidth As Integer = Nothing
    Public intOutputVideoHeight As Integer = Nothing
    Public strSessionFileName As String = ""
    ''' <summary>
    ''' Holds the pass-1 row of bullets, which cycles from one to ten. It is shared so that each
    ''' progress call extends the previous call's row.
    ''' </summary>
    Public strStatusPercentComplete As String = ""
    Public strErrLocation As String
    ''' <summary>
    ''' While the encoder runs, this chooses between the "Pass n of 2" and "Pass 1 of 1" status
    ''' labels.
    ''' </summary>
    Public boolTwoPassEncoding As Boolean = False
    Public boolSessionDirty As Boolean = Nothing
    Public boolAppStart As Boolean = True
    Public boolLogErrors As Boolean
    ''' <summary>
    ''' They fill the "(index of count)" part of the status text.
    ''' </summary>
    Public intInputFileIndex As Integer = Nothing
    ''' <summary>
    ''' Shown as the second number in "(index of count)".
    ''' </summary>
    Public intInputFilesCount As Integer = Nothing
    Public strInputFileName As String = Nothing
    Public strOutputFileName As String = Nothing
    ''' <summary>
    ''' Set to True each time the encoder reports that it has stopped.
    ''' </summary>
    Public boolStartNext As Boolean = True
    Public boolSourceGroupCollection As Boolean = Nothing
    Public boolEncodingContinue As Boolean = True
    Public boolStopButtonPressed As Boolean = Nothing
    ''' <summary>
    ''' A value of 1 selects the bullet display. The END_PREPROCESS state sets it to 2, which
    ''' selects the percentage display.
    ''' </summary>
    Public intPassNumber As Integer
    Public strCurrentFileStatus As String = "Encoded"
    ''' <summary>
    ''' Checked when the encoder stops; the progress timer is disabled only when this is True.
    ''' </summary>
    Public boolBatchComplete As Boolean
#End Region

#Region "Encode Information Structure"
    ''' <summary>
    ''' Dim inside a Structure declares Public fields, so callers set each member directly. preProc
    ''' takes one of the video optimisation constants below, and the four crop edges are Long.
    ''' </summary>
    Public Structure encodeInfo
        Dim source As String
        Dim destination As String
        Dim wmeProfile As WMEncoderLib.IWMEncProfile2
        Dim drmProfile As String
        Dim title As String
        Dim description As String
        Dim author As String
        Dim copyright As String
        Dim crop As Boolean
        Dim cropLeft As Long
        Dim cropTop As Long
        Dim cropRight As Long
        Dim cropBottom As Long
        Dim preProc As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION
        Dim twoPass As Boolean
    End Structure
#End Region

#Region "Profile Information Structure"
    ''' <summary>
    ''' Output profile settings.
    ''' </summary>
    Public Structure profileInfo
        ''' <summary>
        ''' These mirror the per-stream globals above, but as a value type, so a copy can be filled
        ''' in and passed around without touching the shared fields.
        ''' </summary>
        Dim intVideoBitRate As Integer
        Dim wmeVideoBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE
        Dim intVideoQuality As Integer
        Dim lngVideoFPS As Long
        Dim intVideoHeight As Integer
        Dim intVideoWidth As Integer
        Dim strVideoCodec As String
        Dim intAudioBitRate As Integer
        Dim wmeAudioBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE
        Dim intAudioBPS As Integer
        Dim intAudioHz As Integer
        Dim intAudioQuality As Integer
        Dim intAudioChannels As Integer
        Dim strAudioCodec As String
    End Structure
#End Region

#Region "Content Types"
    Public Const WMENC_CONTENT_ONE_AUDIO As Integer = &H1
    Public Const WMENC_CONTENT_ONE_VIDEO As Integer = &H10
    ''' <summary>
    ''' The two content values are bit flags; combining them with Or gives &amp;H11 for one audio
    ''' and one video stream.
    ''' </summary>
    Public Const WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO As Integer = WMENC_CONTENT_ONE_AUDIO Or WMENC_CONTENT_ONE_VIDEO
#End Region

#Region "Deinterlace Modes"
    ''' <summary>
    ''' Typed as the encoder's optimisation enum, so they can be assigned to encodeInfo.preProc
    ''' without a cast.
    ''' </summary>
    Public Const optSTANDARD As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H1
    Public Const optDEINTERLACE As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H2

    Public Const optTELECINE_AUTO As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H13

    Public Const optTELECINE_AA_TOP As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H23
    Public Const optTELECINE_BB_TOP As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H33
    Public Const optTELECINE_BC_TOP As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H43
    Public Const optTELECINE_CD_TOP As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H53
    Public Const optTELECINE_DD_TOP As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H63

    Public Const optTELECINE_AA_BOTTOM As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H73
    Public Const optTELECINE_BB_BOTTOM As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H83
    Public Const optTELECINE_BC_BOTTOM As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H93
    Public Const optTELECINE_CD_BOTTOM As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &HA3
    Public Const optTELECINE_DD_BOTTOM As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &HB3

    Public Const optINTERLACED_AUTO As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H1004
    Public Const optINTERLACED_TOP_FIRST As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H2004
    Public Const optINTERLACED_BOTTOM_FIRST As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION = &H3004
#End Region

#Region "Filter Preservation Registry Keys"
    ''' <summary>
    ''' Declared without initialisers, so these are Nothing until code stores a value.
    ''' </summary>
    Public strFFDShowMP3PreserveKey As String
    Public strFFDShowIsSubtitlesPreserveKey As String
    Public strFFDShowSubAutoFlnmPreserveKey As String
    Public strFFDShowSubFlnmPreserveKey As String
    Public strAC3FilterOutputMaskPreserveKey As String
#End Region

#Region "Codec FourCC Information"
    ''' <summary>
    ''' Each name string is paired with a _FOURCC Integer. All are Public variables rather than
    ''' constants, so any code can reassign them.
    ''' </summary>
    Public WMASTD As String = "WMASTD"
    ' x57\x4d\x41\x53\x54\x44 -Hex Value
    Public WMASTD_FOURCC As Integer = &H161  ' x00\x00\x01\x61 - Hex Value

    Public WMAPRO As String = "WMAPRO"
    ' x57\x4d\x41\x50\x52\x4f -Hex Value
    Public WMAPRO_FOURCC As Integer = &H162 ' x00\x00\x01\x62 - Hex Value

    Public WMALSL As String = "WMALSL"
    ' x57\x4d\x41\x4c\x53\x4C -Hex Value
    Public WMALSL_FOURCC As Integer = &H163 ' x00\x00\x01\x63 - Hex Value

    Public WMSPEECH As String = "WMSP"
    ' x57\x4d\x53\x50 -Hex Value
    Public WMSPEECH_FOURCC As Integer = &HA ' x00\x00\x00\x0A - Hex Value

    Public PCM As String = "PCM"
    ' x50\x43\x4d -Hex Value
    Public PCM_FOURCC As Integer = &H0 ' x00\x00\x00\x00 - Hex Value

    Public WMV7 As String = "WMV7"
    ' x57\x4d\x56\x37 -Hex Value
    Public WMV7_FOURCC As Integer = &H31564D57

    Public WMV8 As String = "WMV8"
    ' x57\x4d\x56\x38 -Hex Value
    Public WMV8_FOURCC As Integer = &H32564D57

    Public WMV9 As String = "WMV9"
    ' x57\x4d\x56\x39 -Hex Value
    Public WMV9_FOURCC As Integer = &H33564D57

    Public WVC1 As String = "WVC1"
    ' x57\x56\x43\x31 -Hex Value
    Public WVC1_FOURCC As Integer = &H31435657

    Public WMS9 As String = "WMS9"
    ' x57\x4d\x53\x39 -Hex Value
    Public WMS9_FOURCC As Integer = &H3253534D

    Public MP41 As String = "MP41"
    ' x4d\x50\x34\x31 -Hex Value
    Public MP41_FOURCC As Integer = &H5334504D

    Public UNCOMP As String = "UNCOMP"
    ' x\x55\x4e\x43\x4f\x4d\x50 -Hex Value
    Public UNCOMP_FOURCC As Integer = &H00000000 ' x00\x00\x00\x00 - Hex Value
#End Region
End Module
