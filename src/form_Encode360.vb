' Declares the designer-generated partial Form class, which holds one Windows Media Encoder
' instance, that encoder's source group collection and a separate encoding profile object,
' alongside the video, audio, resolution, progress and tray-icon controls. The source group
' collection field reads from objWMEncoder in its initializer, so it depends on being declared
' after objWMEncoder, because field initializers run in declaration order. All three fields are
' set before the constructor body calls InitializeComponent, and Dispose releases the designer's
' component container before handing off to the base Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class form_Encode360
    Inherits Form

#Region "Form & Object Information"


    'Sets the raw Windows Media Encoder Object
    Public WithEvents objWMEncoder As New WMEncoderLib.WMEncoder()
    'The source group collection is set using SourceGroupCollection() method from WMEncoder Object
    Public wmeSourceGroupCollection As WMEncoderLib.IWMEncSourceGroupCollection = objWMEncoder.SourceGroupCollection()
    'Sets a new instance of the encoding profile
    Public wmeProfile As New WMEncoderLib.WMEncProfile2


#End Region

    ''' <summary>
    ''' Field initializers have already run when this body starts, so the encoder and profile
    ''' objects exist before any control is created by InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added no container-owned components, and it
        ' is only disposed on the explicit Dispose path where disposing is True, not during
        ' finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every path, whether or not components was disposed, so Form can release its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents button_BrowseFolderEncodedFiles As System.Windows.Forms.Button
    Friend WithEvents button_BrowseFolderProcessedFiles As System.Windows.Forms.Button
    Friend WithEvents groupBox_VideoEncodingOptions As System.Windows.Forms.GroupBox
    Friend WithEvents checkBox_UseAviSynth As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripMenuItem_SaveSettingsAsDefaults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents labelStatic_VideoCodec As System.Windows.Forms.Label
    Friend WithEvents comboBox_VideoCodec As System.Windows.Forms.ComboBox
    Friend WithEvents checkBox_AutoScale As System.Windows.Forms.CheckBox
    Friend WithEvents groupBox_AudioEncodingOptions As System.Windows.Forms.GroupBox
    Friend WithEvents numericUpDown_VideoBitRateQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents checkBox_AudioDownMix As System.Windows.Forms.CheckBox
    Friend WithEvents labelStatic_AudioBitRate2 As System.Windows.Forms.Label
    Friend WithEvents numericUpDown_AudioBitRateQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelStatic_TVResolution As System.Windows.Forms.Label
    Friend WithEvents comboBox_TVResolution As System.Windows.Forms.ComboBox
    Friend WithEvents labelStatic_OutputResolution As System.Windows.Forms.Label
    Friend WithEvents comboBox_OutputSize As System.Windows.Forms.ComboBox
    Friend WithEvents label_OutputResolution As System.Windows.Forms.Label
    Friend WithEvents labelStatic_OutputSize As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared WithEvents, so any Handles timerPercentComplete.Tick method in the class fires on
    ''' each interval.
    ''' </summary>
    Friend WithEvents timerPercentComplete As System.Windows.Forms.Timer
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents labelStatic_VideoBitRateQuality As System.Windows.Forms.Label
    Friend WithEvents label_InputResolution As System.Windows.Forms.Label
    Friend WithEvents labelStatic_InputResolution As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripMenuItem_ShowEncode360InExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon

End Class
