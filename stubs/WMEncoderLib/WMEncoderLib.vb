' STAND-IN for the Windows Media Encoder library (WMEncoderLib, a COM host program that can't be had
' here). It holds only the members Encode360 calls, and hands the encoding itself to Debian's ffmpeg:
' every Windows Media Video FourCC is encoded as ffmpeg's wmv2 and every Windows Media Audio one as
' wmav2, which takes at most two channels. The I-named types are plain classes here, since the
' callers only hold them and call their members.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Globalization

Namespace WMEncoderLib

    Public Enum WMENC_ENCODER_STATE
        WMENC_ENCODER_STARTING = 1
        WMENC_ENCODER_RUNNING
        WMENC_ENCODER_PAUSED
        WMENC_ENCODER_STOPPING
        WMENC_ENCODER_STOPPED
        WMENC_ENCODER_END_PREPROCESS
        WMENC_ENCODER_PAUSING
    End Enum

    Public Enum WMENC_PROFILE_VBR_MODE
        WMENC_PVM_NONE = 1
        WMENC_PVM_PEAK
        WMENC_PVM_UNCONSTRAINED
        WMENC_PVM_BITRATE_BASED
    End Enum

    Public Enum WMENC_SOURCE_TYPE
        WMENC_AUDIO = 1
        WMENC_VIDEO = 2
    End Enum

    Public Enum WMENC_VIDEO_OPTIMIZATION
        WMENC_VIDEO_STANDARD = 1
        WMENC_VIDEO_DEINTERLACE = 2
    End Enum

    ''' <summary>
    ''' Runs ffmpeg for the active source group. State changes are queued and raised by a Windows
    ''' Forms timer that polls ffmpeg once a second, so they arrive on the thread that called Start
    ''' and never before that call has returned.
    ''' </summary>
    Public Class WMEncoder
        Public Event OnStateChange(ByVal enumState As WMENC_ENCODER_STATE)

        Private m_RunState As WMENC_ENCODER_STATE = WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
        Private m_Process As Process
        Private m_EncodedMicroseconds As Long
        Private ReadOnly m_PendingStates As New Queue(Of WMENC_ENCODER_STATE)
        Private WithEvents m_Poll As New System.Windows.Forms.Timer With {.Interval = 1000}

        Public ReadOnly Property SourceGroupCollection As New IWMEncSourceGroupCollection
        Public ReadOnly Property EncoderDRMContentAuthor As New IWMDRMContentAuthor
        Public Property DisplayInfo As New IWMEncDisplayInfo
        Public Property File As New IWMEncFile2
        Public Property RemoteAdmin As Boolean

        Public ReadOnly Property RunState As WMENC_ENCODER_STATE
            Get
                Return m_RunState
            End Get
        End Property

        ''' <summary>FileDuration is what has been encoded so far, in tens of seconds.</summary>
        Public ReadOnly Property Statistics As IWMEncStatistics
            Get
                Dim stats As New IWMEncStatistics
                stats.FileArchiveStats.FileDuration = CDec(Threading.Interlocked.Read(m_EncodedMicroseconds)) / 10000000D
                Return stats
            End Get
        End Property

        Public Sub Reset()
            DisplayInfo = New IWMEncDisplayInfo
            File = New IWMEncFile2
            m_EncodedMicroseconds = 0
        End Sub

        ''' <summary>
        ''' Measures each source of the active group, so its Duration (ms) can be read: the container's
        ''' duration, or where it gives none (an elementary stream), the latest end of its packets.
        ''' </summary>
        Public Sub PrepareToEncode(ByVal bPrepare As Boolean)
            For Each source As IWMEncSource In ActiveGroup().Sources
                Dim seconds As Double
                If Not Double.TryParse(Probe("format=duration", source.Input), NumberStyles.Float, CultureInfo.InvariantCulture, seconds) Then
                    For Each packet As String In Probe("packet=pts_time,dts_time,duration_time", source.Input).Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                        ' pts_time, dts_time, duration_time; an elementary stream's packets may carry only a dts.
                        Dim fields As String() = packet.Trim().Split(","c)
                        Dim start, length As Double
                        If Double.TryParse(fields(0), NumberStyles.Float, CultureInfo.InvariantCulture, start) OrElse Double.TryParse(fields(1), NumberStyles.Float, CultureInfo.InvariantCulture, start) Then
                            Double.TryParse(fields(2), NumberStyles.Float, CultureInfo.InvariantCulture, length)
                            seconds = Math.Max(seconds, start + length)
                        End If
                    Next
                End If
                source.m_Duration = CLng(seconds * 1000)
            Next
        End Sub

        ''' <summary>What ffprobe prints of the given entries of a file, as comma-separated values.</summary>
        Private Shared Function Probe(ByVal entries As String, ByVal input As String) As String
            Using ffprobe As Process = Process.Start(New ProcessStartInfo("ffprobe", "-v error -show_entries " & entries & " -of csv=p=0 """ & input & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Probe = ffprobe.StandardOutput.ReadToEnd().Trim()
                ffprobe.WaitForExit()
            End Using
        End Function

        Public Sub Start()
            Dim group As IWMEncSourceGroup = ActiveGroup()
            Dim profile As WMEncProfile2 = DirectCast(group.Profile, WMEncProfile2)
            Dim audience As IWMEncAudienceObj = profile.Audiences(0)
            Dim args As String = "-y -nostdin -loglevel error -nostats -progress pipe:1 -i """ & group.Sources(0).Input & """"
            If (profile.ContentType And 16) <> 0 Then
                Dim fps As Double = audience.VideoFPS(0) / 1000
                args &= String.Format(CultureInfo.InvariantCulture, " -c:v wmv2 -s {0}x{1} -r {2} -q:v {3} -g {4}",
                    audience.VideoWidth(0), audience.VideoHeight(0), fps,
                    31 - audience.VideoCompressionQuality(0) * 29 \ 100, Math.Max(1, CInt(fps * audience.VideoKeyFrameDistance(0) / 1000)))
            Else
                args &= " -vn"
            End If
            If (profile.ContentType And 1) <> 0 Then
                ' The audio quality (0-100) sets the bit rate, from 32 to 192 kb/s.
                args &= String.Format(" -c:a wmav2 -ac {0} -ar {1} -b:a {2}k", Math.Min(2, audience.m_AudioChannels), audience.m_AudioSampleRate, 32 + audience.m_AudioQuality * 16 \ 10)
            Else
                args &= " -an"
            End If
            args &= " -metadata title=""" & DisplayInfo.Title & """ -metadata comment=""" & DisplayInfo.Description &
                """ -metadata author=""" & DisplayInfo.Author & """ -metadata copyright=""" & DisplayInfo.Copyright &
                """ -f asf """ & File.LocalFileName & """"

            m_EncodedMicroseconds = 0
            m_Process = New Process With {.StartInfo = New ProcessStartInfo("ffmpeg", args) With {.UseShellExecute = False, .RedirectStandardOutput = True}}
            AddHandler m_Process.OutputDataReceived, AddressOf ReadProgress
            m_Process.Start()
            m_Process.BeginOutputReadLine()
            m_RunState = WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING
            m_PendingStates.Enqueue(WMENC_ENCODER_STATE.WMENC_ENCODER_STARTING)
            m_PendingStates.Enqueue(WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING)
            m_Poll.Start()
        End Sub

        ''' <summary>Ends ffmpeg; the next poll reports STOPPED.</summary>
        Public Sub [Stop]()
            If m_Process Is Nothing OrElse m_Process.HasExited Then Return
            m_RunState = WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPING
            m_PendingStates.Enqueue(WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPING)
            m_Process.Kill()
        End Sub

        Private Sub ReadProgress(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
            ' ffmpeg's "out_time_ms" is in microseconds, like "out_time_us".
            Dim microseconds As Long
            If e.Data IsNot Nothing AndAlso e.Data.StartsWith("out_time_ms=") AndAlso Long.TryParse(e.Data.Substring(12), microseconds) Then
                Threading.Interlocked.Exchange(m_EncodedMicroseconds, microseconds)
            End If
        End Sub

        Private Sub Poll(ByVal sender As Object, ByVal e As EventArgs) Handles m_Poll.Tick
            If m_Process.HasExited Then
                m_Process.WaitForExit()
                m_RunState = WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
                m_PendingStates.Enqueue(WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED)
                m_Poll.Stop()
            End If
            While m_PendingStates.Count > 0
                RaiseEvent OnStateChange(m_PendingStates.Dequeue())
            End While
        End Sub

        Private Function ActiveGroup() As IWMEncSourceGroup
            If SourceGroupCollection.Active Is Nothing Then Throw New InvalidOperationException("No active source group")
            Return SourceGroupCollection.Active
        End Function
    End Class

    Public Class IWMEncSourceGroupCollection
        Private ReadOnly m_Groups As New List(Of IWMEncSourceGroup)
        Public Property Active As IWMEncSourceGroup

        ''' <summary>
        ''' The name is ignored in this stub, so groups can be reached only by position, whereas
        ''' Windows Media Encoder stores each source group's name and can look a group up by it.
        ''' </summary>
        Public Function Add(ByVal bstrName As String) As IWMEncSourceGroup
            Dim group As New IWMEncSourceGroup
            m_Groups.Add(group)
            Return group
        End Function

        Public Sub Remove(ByVal index As Integer)
            If m_Groups(index) Is Active Then Active = Nothing
            m_Groups.RemoveAt(index)
        End Sub
    End Class

    Public Class IWMEncSourceGroup
        Friend ReadOnly Sources As New List(Of IWMEncSource)
        Public Property Profile As IWMEncProfile2

        ''' <summary>A video source is an IWMEncVideoSource2 as well.</summary>
        Public Function AddSource(ByVal enumSrcType As WMENC_SOURCE_TYPE) As IWMEncSource
            Dim source As IWMEncSource = If(enumSrcType = WMENC_SOURCE_TYPE.WMENC_VIDEO, New IWMEncVideoSource2, New IWMEncSource)
            Sources.Add(source)
            Return source
        End Function
    End Class

    Public Class IWMEncSource
        Friend Input As String
        Friend m_Duration As Long
        Public Property PreProcessPass As Integer

        ''' <summary>
        ''' Only the path is kept: the scheme and stream name are ignored in this stub, while in
        ''' Windows Media Encoder the scheme (such as FILE or DEVICE) chooses what kind of input the
        ''' string names.
        ''' </summary>
        Public Sub SetInput(ByVal bstrInput As String, ByVal bstrScheme As String, ByVal bstrStreamName As String)
            Input = bstrInput
        End Sub

        ''' <summary>In milliseconds, known after PrepareToEncode.</summary>
        Public ReadOnly Property Duration As Long
            Get
                Return m_Duration
            End Get
        End Property
    End Class

    Public Class IWMEncVideoSource2
        Inherits IWMEncSource
        Public Property CroppingBottomMargin As Integer
        Public Property CroppingTopMargin As Integer
        Public Property CroppingLeftMargin As Integer
        Public Property CroppingRightMargin As Integer
        Public Property Optimization As WMENC_VIDEO_OPTIMIZATION
    End Class

    Public Interface IWMEncProfile2
        Property ProfileName As String
        Property ContentType As Integer
        Property VBRMode(ByVal enumSrcType As WMENC_SOURCE_TYPE, ByVal iRenditionIndex As Integer) As WMENC_PROFILE_VBR_MODE
        Sub Clear()
        Function AddAudience(ByVal lBitrate As Integer) As IWMEncAudienceObj
        Function EnumAudioCodec(ByVal lIndex As Integer, ByRef pbstrName As String) As Integer
        Function EnumVideoCodec(ByVal lIndex As Integer, ByRef pbstrName As String) As Integer
        Function GetCodecIndexFromFourCC(ByVal enumType As WMENC_SOURCE_TYPE, ByVal lFourCC As Integer) As Integer
    End Interface

    ''' <summary>The codec lists are the FourCCs the program knows, each named by its FourCC.</summary>
    Public Class WMEncProfile2
        Implements IWMEncProfile2

        Private Shared ReadOnly AudioCodecs As Integer() = {&H161, &H162, &H163, &HA, &H0}
        Private Shared ReadOnly AudioCodecNames As String() = {"WMASTD", "WMAPRO", "WMALSL", "WMSP", "PCM"}
        Private Shared ReadOnly VideoCodecs As Integer() = {&H31564D57, &H32564D57, &H33564D57, &H31435657, &H3253534D, &H5334504D, &H0}
        Private Shared ReadOnly VideoCodecNames As String() = {"WMV7", "WMV8", "WMV9", "WVC1", "WMS9", "MP41", "UNCOMP"}
        Private ReadOnly m_VBRModes As New Dictionary(Of WMENC_SOURCE_TYPE, WMENC_PROFILE_VBR_MODE)

        Public Property ProfileName As String Implements IWMEncProfile2.ProfileName
        Public Property ContentType As Integer Implements IWMEncProfile2.ContentType
        Friend ReadOnly Audiences As New List(Of IWMEncAudienceObj)

        ''' <summary>
        ''' The rendition index is ignored in this stub, so each source type keeps one VBR mode for
        ''' all renditions; Windows Media Encoder keeps a mode per stream rendition.
        ''' </summary>
        Public Property VBRMode(ByVal enumSrcType As WMENC_SOURCE_TYPE, ByVal iRenditionIndex As Integer) As WMENC_PROFILE_VBR_MODE Implements IWMEncProfile2.VBRMode
            Get
                m_VBRModes.TryGetValue(enumSrcType, VBRMode)
            End Get
            Set(ByVal value As WMENC_PROFILE_VBR_MODE)
                m_VBRModes(enumSrcType) = value
            End Set
        End Property

        Public Sub Clear() Implements IWMEncProfile2.Clear
            ProfileName = Nothing
            ContentType = 0
            m_VBRModes.Clear()
            Audiences.Clear()
        End Sub

        ''' <summary>
        ''' The bit rate is ignored in this stub, so every audience is the same whatever total rate
        ''' is asked for, unlike Windows Media Encoder, where an audience is defined by its bit
        ''' rate.
        ''' </summary>
        Public Function AddAudience(ByVal lBitrate As Integer) As IWMEncAudienceObj Implements IWMEncProfile2.AddAudience
            Dim audience As New IWMEncAudienceObj
            Audiences.Add(audience)
            Return audience
        End Function

        Public Function EnumAudioCodec(ByVal lIndex As Integer, ByRef pbstrName As String) As Integer Implements IWMEncProfile2.EnumAudioCodec
            pbstrName = AudioCodecNames(lIndex)
            Return AudioCodecs(lIndex)
        End Function

        Public Function EnumVideoCodec(ByVal lIndex As Integer, ByRef pbstrName As String) As Integer Implements IWMEncProfile2.EnumVideoCodec
            pbstrName = VideoCodecNames(lIndex)
            Return VideoCodecs(lIndex)
        End Function

        Public Function GetCodecIndexFromFourCC(ByVal enumType As WMENC_SOURCE_TYPE, ByVal lFourCC As Integer) As Integer Implements IWMEncProfile2.GetCodecIndexFromFourCC
            Dim index As Integer = Array.IndexOf(If(enumType = WMENC_SOURCE_TYPE.WMENC_AUDIO, AudioCodecs, VideoCodecs), lFourCC)
            If index < 0 Then Throw New ArgumentException("No codec with FourCC " & Hex(lFourCC))
            Return index
        End Function
    End Class

    ''' <summary>
    ''' One audience holds one audio and one video stream, so each setting is a one-element array that the
    ''' callers index with 0. VideoFPS is frames per second times 1000; VideoCompressionQuality is 0 to 100
    ''' and sets ffmpeg's quantiser, from 31 down to 2; VideoKeyFrameDistance is in milliseconds.
    ''' </summary>
    Public Class IWMEncAudienceObj
        Public ReadOnly AudioCodec(0), VideoCodec(0), VideoWidth(0), VideoHeight(0), VideoFPS(0), VideoBufferSize(0), VideoCompressionQuality(0), VideoKeyFrameDistance(0) As Integer
        Friend m_AudioChannels, m_AudioSampleRate, m_AudioQuality As Integer

        ''' <summary>
        ''' nIndex and nBitsPerSample are ignored in this stub, and nBitrate is kept as a 0 to 100
        ''' quality for ffmpeg, while Windows Media Encoder takes nBitrate as a rate in bits per
        ''' second for the stream at nIndex.
        ''' </summary>
        Public Sub SetAudioConfig(ByVal nIndex As Integer, ByVal nChannels As Integer, ByVal nSamplesPerSec As Integer, ByVal nBitrate As Integer, ByVal nBitsPerSample As Integer)
            m_AudioChannels = nChannels
            m_AudioSampleRate = nSamplesPerSec
            m_AudioQuality = nBitrate
        End Sub
    End Class

    Public Class IWMEncDisplayInfo
        Public Property Title As String
        Public Property Description As String
        Public Property Author As String
        Public Property Copyright As String
    End Class

    Public Class IWMEncFile2
        Public Property LocalFileName As String
    End Class

    Public Class IWMEncStatistics
        Public ReadOnly Property FileArchiveStats As New IWMEncFileArchiveStats
    End Class

    Public Class IWMEncFileArchiveStats
        Public Property FileDuration As Decimal
    End Class

    ''' <summary>No DRM profiles are installed, so the collection is empty.</summary>
    Public Class IWMDRMContentAuthor
        Public ReadOnly Property DRMProfileCollection As New IWMDRMProfileCollection
        ''' <summary>With no DRM here, a session profile changes nothing.</summary>
        Public Sub SetSessionDRMProfile(ByVal bstrProfileID As String, ByVal pvarCustomData As Object)
        End Sub
    End Class

    Public Class IWMDRMProfileCollection
        Private ReadOnly m_Profiles As New List(Of IWMDRMProfile)

        Public ReadOnly Property Count As Integer
            Get
                Return m_Profiles.Count
            End Get
        End Property

        Public Function Item(ByVal lIndex As Integer) As IWMDRMProfile
            Return m_Profiles(lIndex)
        End Function
    End Class

    Public Class IWMDRMProfile
        Public ReadOnly Property Name As String
        Public ReadOnly Property ID As String
    End Class

End Namespace
