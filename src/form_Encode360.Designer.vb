Partial Class form_Encode360
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_Encode360))
        Me.statusStrip = New System.Windows.Forms.StatusStrip
        Me.toolStripLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.toolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.menuStrip = New System.Windows.Forms.MenuStrip
        Me.toolStripMenuItem_File = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_AddFile = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_AddFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_RemoveSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_RemoveAll = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.toolStripMenuItem_StartEncoding = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.toolStripMenuItem_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_Options = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_SaveSettingsAsDefaults = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_ShowDebugInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_ShowEncode360InExplorer = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem_About = New System.Windows.Forms.ToolStripMenuItem
        Me.listView = New System.Windows.Forms.ListView
        Me.columnHeader = New System.Windows.Forms.ColumnHeader
        Me.contextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextStripMenuItem_RemoveSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.folderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.toolStrip = New System.Windows.Forms.ToolStrip
        Me.toolStripButton_AddFiles = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.toolStripButton_AddFolder = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.toolStripButton_RemoveSelected = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.toolStripButton_RemoveAll = New System.Windows.Forms.ToolStripButton
        Me.checkBox_EncodeSubtitles = New System.Windows.Forms.CheckBox
        Me.checkBox_MoveEncodedFiles = New System.Windows.Forms.CheckBox
        Me.checkBox_MoveProcessedFiles = New System.Windows.Forms.CheckBox
        Me.textBox_MoveProcessedFiles = New System.Windows.Forms.TextBox
        Me.textBox_MoveEncodedFiles = New System.Windows.Forms.TextBox
        Me.groupBox_VideoInformation = New System.Windows.Forms.GroupBox
        Me.label_VideoAspectRatio = New System.Windows.Forms.Label
        Me.label_VideoFPS = New System.Windows.Forms.Label
        Me.label_VideoBitRate = New System.Windows.Forms.Label
        Me.label_VideoResolution = New System.Windows.Forms.Label
        Me.labelStatic_VideoAspectRatio = New System.Windows.Forms.Label
        Me.label_VideoType = New System.Windows.Forms.Label
        Me.labelStatic_VideoFPS = New System.Windows.Forms.Label
        Me.labelStatic_VideoBitRate = New System.Windows.Forms.Label
        Me.labelStatic_VideoResolution = New System.Windows.Forms.Label
        Me.labelStatic_VideoType = New System.Windows.Forms.Label
        Me.groupBox_AudioInformation = New System.Windows.Forms.GroupBox
        Me.label_AudioType = New System.Windows.Forms.Label
        Me.label_AudioBitRate = New System.Windows.Forms.Label
        Me.labelStatic_AudioType = New System.Windows.Forms.Label
        Me.label_AudioChannels = New System.Windows.Forms.Label
        Me.label_AudioHz = New System.Windows.Forms.Label
        Me.labelStatic_AudioBitRate = New System.Windows.Forms.Label
        Me.labelStatic_AudioChannels = New System.Windows.Forms.Label
        Me.labelStatic_AudioHz = New System.Windows.Forms.Label
        Me.label_VideoDuration = New System.Windows.Forms.Label
        Me.labelStatic_VideoDuration = New System.Windows.Forms.Label
        Me.groupBox_GeneralInformation = New System.Windows.Forms.GroupBox
        Me.button_StartEncoding = New System.Windows.Forms.Button
        Me.groupBox_GeneralOptions = New System.Windows.Forms.GroupBox
        Me.button_BrowseFolderEncodedFiles = New System.Windows.Forms.Button
        Me.button_BrowseFolderProcessedFiles = New System.Windows.Forms.Button
        Me.groupBox_VideoEncodingOptions = New System.Windows.Forms.GroupBox
        Me.label_InputResolution = New System.Windows.Forms.Label
        Me.labelStatic_InputResolution = New System.Windows.Forms.Label
        Me.labelStatic_VideoBitRateQuality = New System.Windows.Forms.Label
        Me.labelStatic_OutputSize = New System.Windows.Forms.Label
        Me.label_OutputResolution = New System.Windows.Forms.Label
        Me.comboBox_OutputSize = New System.Windows.Forms.ComboBox
        Me.LabelStatic_TVResolution = New System.Windows.Forms.Label
        Me.comboBox_TVResolution = New System.Windows.Forms.ComboBox
        Me.labelStatic_OutputResolution = New System.Windows.Forms.Label
        Me.numericUpDown_VideoBitRateQuality = New System.Windows.Forms.NumericUpDown
        Me.checkBox_AutoScale = New System.Windows.Forms.CheckBox
        Me.labelStatic_VideoCodec = New System.Windows.Forms.Label
        Me.comboBox_VideoCodec = New System.Windows.Forms.ComboBox
        Me.checkBox_UseAviSynth = New System.Windows.Forms.CheckBox
        Me.groupBox_AudioEncodingOptions = New System.Windows.Forms.GroupBox
        Me.labelStatic_AudioBitRate2 = New System.Windows.Forms.Label
        Me.checkBox_AudioDownMix = New System.Windows.Forms.CheckBox
        Me.numericUpDown_AudioBitRateQuality = New System.Windows.Forms.NumericUpDown
        Me.timerPercentComplete = New System.Windows.Forms.Timer(Me.components)
        Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.statusStrip.SuspendLayout()
        Me.menuStrip.SuspendLayout()
        Me.contextMenuStrip.SuspendLayout()
        Me.toolStrip.SuspendLayout()
        Me.groupBox_VideoInformation.SuspendLayout()
        Me.groupBox_AudioInformation.SuspendLayout()
        Me.groupBox_GeneralInformation.SuspendLayout()
        Me.groupBox_GeneralOptions.SuspendLayout()
        Me.groupBox_VideoEncodingOptions.SuspendLayout()
        CType(Me.numericUpDown_VideoBitRateQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox_AudioEncodingOptions.SuspendLayout()
        CType(Me.numericUpDown_AudioBitRateQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'statusStrip
        '
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripLabel_Status, Me.toolStripProgressBar})
        Me.statusStrip.Location = New System.Drawing.Point(0, 427)
        Me.statusStrip.Name = "statusStrip"
        Me.statusStrip.Size = New System.Drawing.Size(568, 22)
        Me.statusStrip.SizingGrip = False
        Me.statusStrip.TabIndex = 0
        Me.statusStrip.Text = "StatusStrip"
        '
        'toolStripLabel_Status
        '
        Me.toolStripLabel_Status.AutoSize = False
        Me.toolStripLabel_Status.Name = "toolStripLabel_Status"
        Me.toolStripLabel_Status.Size = New System.Drawing.Size(365, 17)
        Me.toolStripLabel_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'toolStripProgressBar
        '
        Me.toolStripProgressBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolStripProgressBar.AutoSize = False
        Me.toolStripProgressBar.Name = "toolStripProgressBar"
        Me.toolStripProgressBar.Size = New System.Drawing.Size(200, 16)
        Me.toolStripProgressBar.Visible = False
        '
        'menuStrip
        '
        Me.menuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem_File, Me.toolStripMenuItem_Options, Me.toolStripMenuItem_Help})
        Me.menuStrip.Location = New System.Drawing.Point(0, 0)
        Me.menuStrip.Name = "menuStrip"
        Me.menuStrip.Size = New System.Drawing.Size(568, 24)
        Me.menuStrip.TabIndex = 1
        Me.menuStrip.Text = "MenuStrip"
        '
        'toolStripMenuItem_File
        '
        Me.toolStripMenuItem_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem_AddFile, Me.toolStripMenuItem_AddFolder, Me.toolStripMenuItem_RemoveSelected, Me.toolStripMenuItem_RemoveAll, Me.toolStripSeparator1, Me.toolStripMenuItem_StartEncoding, Me.toolStripSeparator2, Me.toolStripMenuItem_Exit})
        Me.toolStripMenuItem_File.Name = "toolStripMenuItem_File"
        Me.toolStripMenuItem_File.Size = New System.Drawing.Size(35, 20)
        Me.toolStripMenuItem_File.Text = "&File"
        '
        'toolStripMenuItem_AddFile
        '
        Me.toolStripMenuItem_AddFile.Name = "toolStripMenuItem_AddFile"
        Me.toolStripMenuItem_AddFile.Size = New System.Drawing.Size(168, 22)
        Me.toolStripMenuItem_AddFile.Text = "&Add Files"
        '
        'toolStripMenuItem_AddFolder
        '
        Me.toolStripMenuItem_AddFolder.Name = "toolStripMenuItem_AddFolder"
        Me.toolStripMenuItem_AddFolder.Size = New System.Drawing.Size(168, 22)
        Me.toolStripMenuItem_AddFolder.Text = "Add Folder"
        '
        'toolStripMenuItem_RemoveSelected
        '
        Me.toolStripMenuItem_RemoveSelected.Name = "toolStripMenuItem_RemoveSelected"
        Me.toolStripMenuItem_RemoveSelected.Size = New System.Drawing.Size(168, 22)
        Me.toolStripMenuItem_RemoveSelected.Text = "Remove Selected"
        '
        'toolStripMenuItem_RemoveAll
        '
        Me.toolStripMenuItem_RemoveAll.Name = "toolStripMenuItem_RemoveAll"
        Me.toolStripMenuItem_RemoveAll.Size = New System.Drawing.Size(168, 22)
        Me.toolStripMenuItem_RemoveAll.Text = "Remove All"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(165, 6)
        '
        'toolStripMenuItem_StartEncoding
        '
        Me.toolStripMenuItem_StartEncoding.Name = "toolStripMenuItem_StartEncoding"
        Me.toolStripMenuItem_StartEncoding.Size = New System.Drawing.Size(168, 22)
        Me.toolStripMenuItem_StartEncoding.Text = "Start Encoding"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(165, 6)
        '
        'toolStripMenuItem_Exit
        '
        Me.toolStripMenuItem_Exit.Name = "toolStripMenuItem_Exit"
        Me.toolStripMenuItem_Exit.Size = New System.Drawing.Size(168, 22)
        Me.toolStripMenuItem_Exit.Text = "Exit"
        '
        'toolStripMenuItem_Options
        '
        Me.toolStripMenuItem_Options.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_SaveSettingsAsDefaults, Me.toolStripMenuItem_ShowDebugInfo, Me.toolStripMenuItem_ShowEncode360InExplorer})
        Me.toolStripMenuItem_Options.Name = "toolStripMenuItem_Options"
        Me.toolStripMenuItem_Options.Size = New System.Drawing.Size(56, 20)
        Me.toolStripMenuItem_Options.Text = "&Options"
        '
        'ToolStripMenuItem_SaveSettingsAsDefaults
        '
        Me.ToolStripMenuItem_SaveSettingsAsDefaults.Name = "ToolStripMenuItem_SaveSettingsAsDefaults"
        Me.ToolStripMenuItem_SaveSettingsAsDefaults.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem_SaveSettingsAsDefaults.Size = New System.Drawing.Size(247, 22)
        Me.ToolStripMenuItem_SaveSettingsAsDefaults.Text = "Save Settings As Defaults"
        '
        'toolStripMenuItem_ShowDebugInfo
        '
        Me.toolStripMenuItem_ShowDebugInfo.Name = "toolStripMenuItem_ShowDebugInfo"
        Me.toolStripMenuItem_ShowDebugInfo.ShortcutKeyDisplayString = "Ctrl+D"
        Me.toolStripMenuItem_ShowDebugInfo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.toolStripMenuItem_ShowDebugInfo.Size = New System.Drawing.Size(247, 22)
        Me.toolStripMenuItem_ShowDebugInfo.Text = "Show Debug Information"
        '
        'toolStripMenuItem_ShowEncode360InExplorer
        '
        Me.toolStripMenuItem_ShowEncode360InExplorer.Name = "toolStripMenuItem_ShowEncode360InExplorer"
        Me.toolStripMenuItem_ShowEncode360InExplorer.Size = New System.Drawing.Size(247, 22)
        Me.toolStripMenuItem_ShowEncode360InExplorer.Text = "Show Encode360 in Explorer"
        '
        'toolStripMenuItem_Help
        '
        Me.toolStripMenuItem_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem_About})
        Me.toolStripMenuItem_Help.Name = "toolStripMenuItem_Help"
        Me.toolStripMenuItem_Help.Size = New System.Drawing.Size(40, 20)
        Me.toolStripMenuItem_Help.Text = "&Help"
        '
        'toolStripMenuItem_About
        '
        Me.toolStripMenuItem_About.Name = "toolStripMenuItem_About"
        Me.toolStripMenuItem_About.Size = New System.Drawing.Size(114, 22)
        Me.toolStripMenuItem_About.Text = "&About"
        '
        'listView
        '
        Me.listView.BackColor = System.Drawing.SystemColors.Window
        Me.listView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader})
        Me.listView.ContextMenuStrip = Me.contextMenuStrip
        Me.listView.FullRowSelect = True
        Me.listView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.listView.Location = New System.Drawing.Point(12, 67)
        Me.listView.Name = "listView"
        Me.listView.Size = New System.Drawing.Size(376, 83)
        Me.listView.TabIndex = 4
        Me.listView.UseCompatibleStateImageBehavior = False
        Me.listView.View = System.Windows.Forms.View.Details
        '
        'columnHeader
        '
        Me.columnHeader.Text = "Files to encode"
        Me.columnHeader.Width = 372
        '
        'contextMenuStrip
        '
        Me.contextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.contextStripMenuItem_RemoveSelected})
        Me.contextMenuStrip.Name = "ContextMenuStrip"
        Me.contextMenuStrip.Size = New System.Drawing.Size(169, 26)
        '
        'contextStripMenuItem_RemoveSelected
        '
        Me.contextStripMenuItem_RemoveSelected.Name = "contextStripMenuItem_RemoveSelected"
        Me.contextStripMenuItem_RemoveSelected.Size = New System.Drawing.Size(168, 22)
        Me.contextStripMenuItem_RemoveSelected.Text = "Remove Selected"
        '
        'openFileDialog
        '
        Me.openFileDialog.Multiselect = True
        '
        'folderBrowserDialog
        '
        Me.folderBrowserDialog.ShowNewFolderButton = False
        '
        'toolStrip
        '
        Me.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripButton_AddFiles, Me.ToolStripSeparator5, Me.toolStripButton_AddFolder, Me.toolStripSeparator3, Me.toolStripButton_RemoveSelected, Me.ToolStripSeparator4, Me.toolStripButton_RemoveAll})
        Me.toolStrip.Location = New System.Drawing.Point(0, 24)
        Me.toolStrip.Name = "toolStrip"
        Me.toolStrip.Size = New System.Drawing.Size(568, 39)
        Me.toolStrip.TabIndex = 6
        '
        'toolStripButton_AddFiles
        '
        Me.toolStripButton_AddFiles.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.toolStripButton_AddFiles.Image = My.Resources.Resources.Add_Files
        Me.toolStripButton_AddFiles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton_AddFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButton_AddFiles.Name = "toolStripButton_AddFiles"
        Me.toolStripButton_AddFiles.Size = New System.Drawing.Size(82, 36)
        Me.toolStripButton_AddFiles.Text = "Add Files"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'toolStripButton_AddFolder
        '
        Me.toolStripButton_AddFolder.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.toolStripButton_AddFolder.Image = My.Resources.Resources.Add_Folder
        Me.toolStripButton_AddFolder.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton_AddFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButton_AddFolder.Name = "toolStripButton_AddFolder"
        Me.toolStripButton_AddFolder.Size = New System.Drawing.Size(92, 36)
        Me.toolStripButton_AddFolder.Text = "Add Folder"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'toolStripButton_RemoveSelected
        '
        Me.toolStripButton_RemoveSelected.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.toolStripButton_RemoveSelected.Image = My.Resources.Resources.Remove_Selected
        Me.toolStripButton_RemoveSelected.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton_RemoveSelected.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButton_RemoveSelected.Name = "toolStripButton_RemoveSelected"
        Me.toolStripButton_RemoveSelected.Size = New System.Drawing.Size(117, 36)
        Me.toolStripButton_RemoveSelected.Text = "Remove Selected"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'toolStripButton_RemoveAll
        '
        Me.toolStripButton_RemoveAll.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.toolStripButton_RemoveAll.Image = My.Resources.Resources.Remove_All
        Me.toolStripButton_RemoveAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton_RemoveAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButton_RemoveAll.Name = "toolStripButton_RemoveAll"
        Me.toolStripButton_RemoveAll.Size = New System.Drawing.Size(91, 36)
        Me.toolStripButton_RemoveAll.Text = "Remove All"
        '
        'checkBox_EncodeSubtitles
        '
        Me.checkBox_EncodeSubtitles.AutoSize = True
        Me.checkBox_EncodeSubtitles.Location = New System.Drawing.Point(404, 365)
        Me.checkBox_EncodeSubtitles.Name = "checkBox_EncodeSubtitles"
        Me.checkBox_EncodeSubtitles.Size = New System.Drawing.Size(104, 17)
        Me.checkBox_EncodeSubtitles.TabIndex = 9
        Me.checkBox_EncodeSubtitles.Text = "&Encode subtitles"
        Me.checkBox_EncodeSubtitles.UseVisualStyleBackColor = True
        '
        'checkBox_MoveEncodedFiles
        '
        Me.checkBox_MoveEncodedFiles.AutoSize = True
        Me.checkBox_MoveEncodedFiles.Location = New System.Drawing.Point(6, 19)
        Me.checkBox_MoveEncodedFiles.Name = "checkBox_MoveEncodedFiles"
        Me.checkBox_MoveEncodedFiles.Size = New System.Drawing.Size(122, 17)
        Me.checkBox_MoveEncodedFiles.TabIndex = 10
        Me.checkBox_MoveEncodedFiles.Text = "&Move encoded files:"
        Me.checkBox_MoveEncodedFiles.UseVisualStyleBackColor = True
        '
        'checkBox_MoveProcessedFiles
        '
        Me.checkBox_MoveProcessedFiles.AutoSize = True
        Me.checkBox_MoveProcessedFiles.Location = New System.Drawing.Point(6, 42)
        Me.checkBox_MoveProcessedFiles.Name = "checkBox_MoveProcessedFiles"
        Me.checkBox_MoveProcessedFiles.Size = New System.Drawing.Size(112, 17)
        Me.checkBox_MoveProcessedFiles.TabIndex = 11
        Me.checkBox_MoveProcessedFiles.Text = "Mo&ve source files:"
        Me.checkBox_MoveProcessedFiles.UseVisualStyleBackColor = True
        '
        'textBox_MoveProcessedFiles
        '
        Me.textBox_MoveProcessedFiles.Enabled = False
        Me.textBox_MoveProcessedFiles.Location = New System.Drawing.Point(141, 40)
        Me.textBox_MoveProcessedFiles.Name = "textBox_MoveProcessedFiles"
        Me.textBox_MoveProcessedFiles.Size = New System.Drawing.Size(200, 20)
        Me.textBox_MoveProcessedFiles.TabIndex = 12
        '
        'textBox_MoveEncodedFiles
        '
        Me.textBox_MoveEncodedFiles.Enabled = False
        Me.textBox_MoveEncodedFiles.Location = New System.Drawing.Point(141, 17)
        Me.textBox_MoveEncodedFiles.Name = "textBox_MoveEncodedFiles"
        Me.textBox_MoveEncodedFiles.Size = New System.Drawing.Size(200, 20)
        Me.textBox_MoveEncodedFiles.TabIndex = 13
        '
        'groupBox_VideoInformation
        '
        Me.groupBox_VideoInformation.Controls.Add(Me.label_VideoAspectRatio)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_VideoFPS)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_VideoBitRate)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_VideoResolution)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_VideoAspectRatio)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_VideoType)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_VideoFPS)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_VideoBitRate)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_VideoResolution)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_VideoType)
        Me.groupBox_VideoInformation.Location = New System.Drawing.Point(394, 110)
        Me.groupBox_VideoInformation.Name = "groupBox_VideoInformation"
        Me.groupBox_VideoInformation.Size = New System.Drawing.Size(168, 117)
        Me.groupBox_VideoInformation.TabIndex = 14
        Me.groupBox_VideoInformation.TabStop = False
        Me.groupBox_VideoInformation.Text = "Video Information"
        '
        'label_VideoAspectRatio
        '
        Me.label_VideoAspectRatio.AutoSize = True
        Me.label_VideoAspectRatio.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_VideoAspectRatio.Location = New System.Drawing.Point(81, 56)
        Me.label_VideoAspectRatio.Name = "label_VideoAspectRatio"
        Me.label_VideoAspectRatio.Size = New System.Drawing.Size(0, 13)
        Me.label_VideoAspectRatio.TabIndex = 13
        '
        'label_VideoFPS
        '
        Me.label_VideoFPS.AutoSize = True
        Me.label_VideoFPS.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_VideoFPS.Location = New System.Drawing.Point(81, 96)
        Me.label_VideoFPS.Name = "label_VideoFPS"
        Me.label_VideoFPS.Size = New System.Drawing.Size(0, 13)
        Me.label_VideoFPS.TabIndex = 11
        '
        'label_VideoBitRate
        '
        Me.label_VideoBitRate.AutoSize = True
        Me.label_VideoBitRate.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_VideoBitRate.Location = New System.Drawing.Point(81, 76)
        Me.label_VideoBitRate.Name = "label_VideoBitRate"
        Me.label_VideoBitRate.Size = New System.Drawing.Size(0, 13)
        Me.label_VideoBitRate.TabIndex = 10
        '
        'label_VideoResolution
        '
        Me.label_VideoResolution.AutoSize = True
        Me.label_VideoResolution.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_VideoResolution.Location = New System.Drawing.Point(81, 36)
        Me.label_VideoResolution.Name = "label_VideoResolution"
        Me.label_VideoResolution.Size = New System.Drawing.Size(0, 13)
        Me.label_VideoResolution.TabIndex = 8
        '
        'labelStatic_VideoAspectRatio
        '
        Me.labelStatic_VideoAspectRatio.AutoSize = True
        Me.labelStatic_VideoAspectRatio.Location = New System.Drawing.Point(7, 56)
        Me.labelStatic_VideoAspectRatio.Name = "labelStatic_VideoAspectRatio"
        Me.labelStatic_VideoAspectRatio.Size = New System.Drawing.Size(68, 13)
        Me.labelStatic_VideoAspectRatio.TabIndex = 12
        Me.labelStatic_VideoAspectRatio.Text = "Aspect Ratio"
        '
        'label_VideoType
        '
        Me.label_VideoType.AutoSize = True
        Me.label_VideoType.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_VideoType.Location = New System.Drawing.Point(81, 16)
        Me.label_VideoType.Name = "label_VideoType"
        Me.label_VideoType.Size = New System.Drawing.Size(0, 13)
        Me.label_VideoType.TabIndex = 6
        '
        'labelStatic_VideoFPS
        '
        Me.labelStatic_VideoFPS.AutoSize = True
        Me.labelStatic_VideoFPS.Location = New System.Drawing.Point(7, 96)
        Me.labelStatic_VideoFPS.Name = "labelStatic_VideoFPS"
        Me.labelStatic_VideoFPS.Size = New System.Drawing.Size(27, 13)
        Me.labelStatic_VideoFPS.TabIndex = 5
        Me.labelStatic_VideoFPS.Text = "FPS"
        '
        'labelStatic_VideoBitRate
        '
        Me.labelStatic_VideoBitRate.AutoSize = True
        Me.labelStatic_VideoBitRate.Location = New System.Drawing.Point(7, 76)
        Me.labelStatic_VideoBitRate.Name = "labelStatic_VideoBitRate"
        Me.labelStatic_VideoBitRate.Size = New System.Drawing.Size(42, 13)
        Me.labelStatic_VideoBitRate.TabIndex = 4
        Me.labelStatic_VideoBitRate.Text = "BitRate"
        '
        'labelStatic_VideoResolution
        '
        Me.labelStatic_VideoResolution.AutoSize = True
        Me.labelStatic_VideoResolution.Location = New System.Drawing.Point(7, 36)
        Me.labelStatic_VideoResolution.Name = "labelStatic_VideoResolution"
        Me.labelStatic_VideoResolution.Size = New System.Drawing.Size(57, 13)
        Me.labelStatic_VideoResolution.TabIndex = 2
        Me.labelStatic_VideoResolution.Text = "Resolution"
        '
        'labelStatic_VideoType
        '
        Me.labelStatic_VideoType.AutoSize = True
        Me.labelStatic_VideoType.Location = New System.Drawing.Point(7, 16)
        Me.labelStatic_VideoType.Name = "labelStatic_VideoType"
        Me.labelStatic_VideoType.Size = New System.Drawing.Size(31, 13)
        Me.labelStatic_VideoType.TabIndex = 0
        Me.labelStatic_VideoType.Text = "Type"
        '
        'groupBox_AudioInformation
        '
        Me.groupBox_AudioInformation.Controls.Add(Me.label_AudioType)
        Me.groupBox_AudioInformation.Controls.Add(Me.label_AudioBitRate)
        Me.groupBox_AudioInformation.Controls.Add(Me.labelStatic_AudioType)
        Me.groupBox_AudioInformation.Controls.Add(Me.label_AudioChannels)
        Me.groupBox_AudioInformation.Controls.Add(Me.label_AudioHz)
        Me.groupBox_AudioInformation.Controls.Add(Me.labelStatic_AudioBitRate)
        Me.groupBox_AudioInformation.Controls.Add(Me.labelStatic_AudioChannels)
        Me.groupBox_AudioInformation.Controls.Add(Me.labelStatic_AudioHz)
        Me.groupBox_AudioInformation.Location = New System.Drawing.Point(394, 233)
        Me.groupBox_AudioInformation.Name = "groupBox_AudioInformation"
        Me.groupBox_AudioInformation.Size = New System.Drawing.Size(168, 102)
        Me.groupBox_AudioInformation.TabIndex = 15
        Me.groupBox_AudioInformation.TabStop = False
        Me.groupBox_AudioInformation.Text = "Audio Information"
        '
        'label_AudioType
        '
        Me.label_AudioType.AutoSize = True
        Me.label_AudioType.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_AudioType.Location = New System.Drawing.Point(81, 16)
        Me.label_AudioType.Name = "label_AudioType"
        Me.label_AudioType.Size = New System.Drawing.Size(0, 13)
        Me.label_AudioType.TabIndex = 13
        '
        'label_AudioBitRate
        '
        Me.label_AudioBitRate.AutoSize = True
        Me.label_AudioBitRate.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_AudioBitRate.Location = New System.Drawing.Point(81, 82)
        Me.label_AudioBitRate.Name = "label_AudioBitRate"
        Me.label_AudioBitRate.Size = New System.Drawing.Size(0, 13)
        Me.label_AudioBitRate.TabIndex = 10
        '
        'labelStatic_AudioType
        '
        Me.labelStatic_AudioType.AutoSize = True
        Me.labelStatic_AudioType.Location = New System.Drawing.Point(7, 16)
        Me.labelStatic_AudioType.Name = "labelStatic_AudioType"
        Me.labelStatic_AudioType.Size = New System.Drawing.Size(31, 13)
        Me.labelStatic_AudioType.TabIndex = 12
        Me.labelStatic_AudioType.Text = "Type"
        '
        'label_AudioChannels
        '
        Me.label_AudioChannels.AutoSize = True
        Me.label_AudioChannels.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_AudioChannels.Location = New System.Drawing.Point(81, 60)
        Me.label_AudioChannels.Name = "label_AudioChannels"
        Me.label_AudioChannels.Size = New System.Drawing.Size(0, 13)
        Me.label_AudioChannels.TabIndex = 8
        '
        'label_AudioHz
        '
        Me.label_AudioHz.AutoSize = True
        Me.label_AudioHz.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_AudioHz.Location = New System.Drawing.Point(81, 38)
        Me.label_AudioHz.Name = "label_AudioHz"
        Me.label_AudioHz.Size = New System.Drawing.Size(0, 13)
        Me.label_AudioHz.TabIndex = 6
        '
        'labelStatic_AudioBitRate
        '
        Me.labelStatic_AudioBitRate.AutoSize = True
        Me.labelStatic_AudioBitRate.Location = New System.Drawing.Point(7, 82)
        Me.labelStatic_AudioBitRate.Name = "labelStatic_AudioBitRate"
        Me.labelStatic_AudioBitRate.Size = New System.Drawing.Size(42, 13)
        Me.labelStatic_AudioBitRate.TabIndex = 4
        Me.labelStatic_AudioBitRate.Text = "BitRate"
        '
        'labelStatic_AudioChannels
        '
        Me.labelStatic_AudioChannels.AutoSize = True
        Me.labelStatic_AudioChannels.Location = New System.Drawing.Point(7, 60)
        Me.labelStatic_AudioChannels.Name = "labelStatic_AudioChannels"
        Me.labelStatic_AudioChannels.Size = New System.Drawing.Size(51, 13)
        Me.labelStatic_AudioChannels.TabIndex = 2
        Me.labelStatic_AudioChannels.Text = "Channels"
        '
        'labelStatic_AudioHz
        '
        Me.labelStatic_AudioHz.AutoSize = True
        Me.labelStatic_AudioHz.Location = New System.Drawing.Point(7, 38)
        Me.labelStatic_AudioHz.Name = "labelStatic_AudioHz"
        Me.labelStatic_AudioHz.Size = New System.Drawing.Size(20, 13)
        Me.labelStatic_AudioHz.TabIndex = 0
        Me.labelStatic_AudioHz.Text = "Hz"
        '
        'label_VideoDuration
        '
        Me.label_VideoDuration.AutoSize = True
        Me.label_VideoDuration.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.label_VideoDuration.Location = New System.Drawing.Point(81, 16)
        Me.label_VideoDuration.Name = "label_VideoDuration"
        Me.label_VideoDuration.Size = New System.Drawing.Size(0, 13)
        Me.label_VideoDuration.TabIndex = 17
        '
        'labelStatic_VideoDuration
        '
        Me.labelStatic_VideoDuration.AutoSize = True
        Me.labelStatic_VideoDuration.Location = New System.Drawing.Point(7, 16)
        Me.labelStatic_VideoDuration.Name = "labelStatic_VideoDuration"
        Me.labelStatic_VideoDuration.Size = New System.Drawing.Size(47, 13)
        Me.labelStatic_VideoDuration.TabIndex = 16
        Me.labelStatic_VideoDuration.Text = "Duration"
        '
        'groupBox_GeneralInformation
        '
        Me.groupBox_GeneralInformation.Controls.Add(Me.labelStatic_VideoDuration)
        Me.groupBox_GeneralInformation.Controls.Add(Me.label_VideoDuration)
        Me.groupBox_GeneralInformation.Location = New System.Drawing.Point(394, 67)
        Me.groupBox_GeneralInformation.Name = "groupBox_GeneralInformation"
        Me.groupBox_GeneralInformation.Size = New System.Drawing.Size(168, 37)
        Me.groupBox_GeneralInformation.TabIndex = 15
        Me.groupBox_GeneralInformation.TabStop = False
        Me.groupBox_GeneralInformation.Text = "General Information"
        '
        'button_StartEncoding
        '
        Me.button_StartEncoding.Location = New System.Drawing.Point(394, 390)
        Me.button_StartEncoding.Name = "button_StartEncoding"
        Me.button_StartEncoding.Size = New System.Drawing.Size(168, 31)
        Me.button_StartEncoding.TabIndex = 16
        Me.button_StartEncoding.Text = "&Start Encoding"
        Me.button_StartEncoding.UseVisualStyleBackColor = True
        '
        'groupBox_GeneralOptions
        '
        Me.groupBox_GeneralOptions.Controls.Add(Me.button_BrowseFolderEncodedFiles)
        Me.groupBox_GeneralOptions.Controls.Add(Me.checkBox_MoveProcessedFiles)
        Me.groupBox_GeneralOptions.Controls.Add(Me.textBox_MoveProcessedFiles)
        Me.groupBox_GeneralOptions.Controls.Add(Me.button_BrowseFolderProcessedFiles)
        Me.groupBox_GeneralOptions.Controls.Add(Me.checkBox_MoveEncodedFiles)
        Me.groupBox_GeneralOptions.Controls.Add(Me.textBox_MoveEncodedFiles)
        Me.groupBox_GeneralOptions.Location = New System.Drawing.Point(12, 357)
        Me.groupBox_GeneralOptions.Name = "groupBox_GeneralOptions"
        Me.groupBox_GeneralOptions.Size = New System.Drawing.Size(376, 64)
        Me.groupBox_GeneralOptions.TabIndex = 17
        Me.groupBox_GeneralOptions.TabStop = False
        Me.groupBox_GeneralOptions.Text = "General Options"
        '
        'button_BrowseFolderEncodedFiles
        '
        Me.button_BrowseFolderEncodedFiles.Enabled = False
        Me.button_BrowseFolderEncodedFiles.Image = My.Resources.Resources.Browse_Folders
        Me.button_BrowseFolderEncodedFiles.Location = New System.Drawing.Point(347, 15)
        Me.button_BrowseFolderEncodedFiles.Name = "button_BrowseFolderEncodedFiles"
        Me.button_BrowseFolderEncodedFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.button_BrowseFolderEncodedFiles.Size = New System.Drawing.Size(23, 23)
        Me.button_BrowseFolderEncodedFiles.TabIndex = 15
        Me.button_BrowseFolderEncodedFiles.UseVisualStyleBackColor = True
        '
        'button_BrowseFolderProcessedFiles
        '
        Me.button_BrowseFolderProcessedFiles.Enabled = False
        Me.button_BrowseFolderProcessedFiles.Image = My.Resources.Resources.Browse_Folders
        Me.button_BrowseFolderProcessedFiles.Location = New System.Drawing.Point(347, 38)
        Me.button_BrowseFolderProcessedFiles.Name = "button_BrowseFolderProcessedFiles"
        Me.button_BrowseFolderProcessedFiles.Size = New System.Drawing.Size(23, 23)
        Me.button_BrowseFolderProcessedFiles.TabIndex = 14
        Me.button_BrowseFolderProcessedFiles.UseVisualStyleBackColor = True
        '
        'groupBox_VideoEncodingOptions
        '
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.label_InputResolution)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.labelStatic_InputResolution)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.labelStatic_VideoBitRateQuality)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.labelStatic_OutputSize)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.label_OutputResolution)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.comboBox_OutputSize)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.LabelStatic_TVResolution)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.comboBox_TVResolution)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.labelStatic_OutputResolution)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.numericUpDown_VideoBitRateQuality)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.checkBox_AutoScale)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.labelStatic_VideoCodec)
        Me.groupBox_VideoEncodingOptions.Controls.Add(Me.comboBox_VideoCodec)
        Me.groupBox_VideoEncodingOptions.Location = New System.Drawing.Point(12, 156)
        Me.groupBox_VideoEncodingOptions.Name = "groupBox_VideoEncodingOptions"
        Me.groupBox_VideoEncodingOptions.Size = New System.Drawing.Size(376, 148)
        Me.groupBox_VideoEncodingOptions.TabIndex = 18
        Me.groupBox_VideoEncodingOptions.TabStop = False
        Me.groupBox_VideoEncodingOptions.Text = "Video Encoding Options"
        '
        'label_InputResolution
        '
        Me.label_InputResolution.AutoSize = True
        Me.label_InputResolution.Location = New System.Drawing.Point(98, 126)
        Me.label_InputResolution.Name = "label_InputResolution"
        Me.label_InputResolution.Size = New System.Drawing.Size(27, 13)
        Me.label_InputResolution.TabIndex = 39
        Me.label_InputResolution.Text = "N/A"
        '
        'labelStatic_InputResolution
        '
        Me.labelStatic_InputResolution.AutoSize = True
        Me.labelStatic_InputResolution.Location = New System.Drawing.Point(3, 126)
        Me.labelStatic_InputResolution.Name = "labelStatic_InputResolution"
        Me.labelStatic_InputResolution.Size = New System.Drawing.Size(87, 13)
        Me.labelStatic_InputResolution.TabIndex = 38
        Me.labelStatic_InputResolution.Text = "Input Resolution:"
        '
        'labelStatic_VideoBitRateQuality
        '
        Me.labelStatic_VideoBitRateQuality.AutoSize = True
        Me.labelStatic_VideoBitRateQuality.Location = New System.Drawing.Point(138, 46)
        Me.labelStatic_VideoBitRateQuality.Name = "labelStatic_VideoBitRateQuality"
        Me.labelStatic_VideoBitRateQuality.Size = New System.Drawing.Size(163, 13)
        Me.labelStatic_VideoBitRateQuality.TabIndex = 37
        Me.labelStatic_VideoBitRateQuality.Text = "Image Quality Percentage (VBR):"
        '
        'labelStatic_OutputSize
        '
        Me.labelStatic_OutputSize.AutoSize = True
        Me.labelStatic_OutputSize.Location = New System.Drawing.Point(98, 100)
        Me.labelStatic_OutputSize.Name = "labelStatic_OutputSize"
        Me.labelStatic_OutputSize.Size = New System.Drawing.Size(65, 13)
        Me.labelStatic_OutputSize.TabIndex = 35
        Me.labelStatic_OutputSize.Text = "Output Size:"
        '
        'label_OutputResolution
        '
        Me.label_OutputResolution.AutoSize = True
        Me.label_OutputResolution.Location = New System.Drawing.Point(313, 126)
        Me.label_OutputResolution.Name = "label_OutputResolution"
        Me.label_OutputResolution.Size = New System.Drawing.Size(27, 13)
        Me.label_OutputResolution.TabIndex = 36
        Me.label_OutputResolution.Text = "N/A"
        '
        'comboBox_OutputSize
        '
        Me.comboBox_OutputSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_OutputSize.FormattingEnabled = True
        Me.comboBox_OutputSize.Items.AddRange(New Object() {"Full Resolution", "3/4 Resolution", "Half Resolution", "1/4 Resolution"})
        Me.comboBox_OutputSize.Location = New System.Drawing.Point(215, 97)
        Me.comboBox_OutputSize.Name = "comboBox_OutputSize"
        Me.comboBox_OutputSize.Size = New System.Drawing.Size(155, 21)
        Me.comboBox_OutputSize.TabIndex = 33
        '
        'LabelStatic_TVResolution
        '
        Me.LabelStatic_TVResolution.AutoSize = True
        Me.LabelStatic_TVResolution.Location = New System.Drawing.Point(98, 73)
        Me.LabelStatic_TVResolution.Name = "LabelStatic_TVResolution"
        Me.LabelStatic_TVResolution.Size = New System.Drawing.Size(94, 13)
        Me.LabelStatic_TVResolution.TabIndex = 32
        Me.LabelStatic_TVResolution.Text = "My TV Resolution:"
        '
        'comboBox_TVResolution
        '
        Me.comboBox_TVResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_TVResolution.FormattingEnabled = True
        Me.comboBox_TVResolution.Items.AddRange(New Object() {"320x240 (Zune)", "480x320", "540x360", "640x360", "640x480 (Default)", "720x480 (480i/p)", "848x480", "1024x768", "1280x720 (720p)", "1280x768", "1280x1024", "1360x768", "1920x1080 (1080i/p)"})
        Me.comboBox_TVResolution.Location = New System.Drawing.Point(215, 70)
        Me.comboBox_TVResolution.Name = "comboBox_TVResolution"
        Me.comboBox_TVResolution.Size = New System.Drawing.Size(155, 21)
        Me.comboBox_TVResolution.TabIndex = 31
        '
        'labelStatic_OutputResolution
        '
        Me.labelStatic_OutputResolution.AutoSize = True
        Me.labelStatic_OutputResolution.Location = New System.Drawing.Point(212, 126)
        Me.labelStatic_OutputResolution.Name = "labelStatic_OutputResolution"
        Me.labelStatic_OutputResolution.Size = New System.Drawing.Size(95, 13)
        Me.labelStatic_OutputResolution.TabIndex = 34
        Me.labelStatic_OutputResolution.Text = "Output Resolution:"
        '
        'numericUpDown_VideoBitRateQuality
        '
        Me.numericUpDown_VideoBitRateQuality.Location = New System.Drawing.Point(311, 44)
        Me.numericUpDown_VideoBitRateQuality.Name = "numericUpDown_VideoBitRateQuality"
        Me.numericUpDown_VideoBitRateQuality.Size = New System.Drawing.Size(59, 20)
        Me.numericUpDown_VideoBitRateQuality.TabIndex = 28
        '
        'checkBox_AutoScale
        '
        Me.checkBox_AutoScale.AutoSize = True
        Me.checkBox_AutoScale.Checked = True
        Me.checkBox_AutoScale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBox_AutoScale.Location = New System.Drawing.Point(6, 72)
        Me.checkBox_AutoScale.Name = "checkBox_AutoScale"
        Me.checkBox_AutoScale.Size = New System.Drawing.Size(93, 17)
        Me.checkBox_AutoScale.TabIndex = 15
        Me.checkBox_AutoScale.Text = "Auto Scale to:"
        Me.checkBox_AutoScale.UseVisualStyleBackColor = True
        '
        'labelStatic_VideoCodec
        '
        Me.labelStatic_VideoCodec.AutoSize = True
        Me.labelStatic_VideoCodec.Location = New System.Drawing.Point(3, 20)
        Me.labelStatic_VideoCodec.Name = "labelStatic_VideoCodec"
        Me.labelStatic_VideoCodec.Size = New System.Drawing.Size(120, 13)
        Me.labelStatic_VideoCodec.TabIndex = 14
        Me.labelStatic_VideoCodec.Text = "Windows Media Codec:"
        '
        'comboBox_VideoCodec
        '
        Me.comboBox_VideoCodec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_VideoCodec.FormattingEnabled = True
        Me.comboBox_VideoCodec.Items.AddRange(New Object() {"Good Quality, Fastest Encoding (WMV8)", "Better Quality, Slower Encoding (WMV9)", "HD Quality, Painfully Slow Encoding (WVC1)"})
        Me.comboBox_VideoCodec.Location = New System.Drawing.Point(141, 17)
        Me.comboBox_VideoCodec.Name = "comboBox_VideoCodec"
        Me.comboBox_VideoCodec.Size = New System.Drawing.Size(229, 21)
        Me.comboBox_VideoCodec.TabIndex = 13
        '
        'checkBox_UseAviSynth
        '
        Me.checkBox_UseAviSynth.AutoSize = True
        Me.checkBox_UseAviSynth.Location = New System.Drawing.Point(404, 342)
        Me.checkBox_UseAviSynth.Name = "checkBox_UseAviSynth"
        Me.checkBox_UseAviSynth.Size = New System.Drawing.Size(158, 17)
        Me.checkBox_UseAviSynth.TabIndex = 12
        Me.checkBox_UseAviSynth.Text = "&Use AviSynth (experimental)"
        Me.checkBox_UseAviSynth.UseVisualStyleBackColor = True
        '
        'groupBox_AudioEncodingOptions
        '
        Me.groupBox_AudioEncodingOptions.Controls.Add(Me.labelStatic_AudioBitRate2)
        Me.groupBox_AudioEncodingOptions.Controls.Add(Me.checkBox_AudioDownMix)
        Me.groupBox_AudioEncodingOptions.Controls.Add(Me.numericUpDown_AudioBitRateQuality)
        Me.groupBox_AudioEncodingOptions.Location = New System.Drawing.Point(12, 310)
        Me.groupBox_AudioEncodingOptions.Name = "groupBox_AudioEncodingOptions"
        Me.groupBox_AudioEncodingOptions.Size = New System.Drawing.Size(376, 41)
        Me.groupBox_AudioEncodingOptions.TabIndex = 26
        Me.groupBox_AudioEncodingOptions.TabStop = False
        Me.groupBox_AudioEncodingOptions.Text = "Audio Encoding Options"
        '
        'labelStatic_AudioBitRate2
        '
        Me.labelStatic_AudioBitRate2.AutoSize = True
        Me.labelStatic_AudioBitRate2.Location = New System.Drawing.Point(3, 19)
        Me.labelStatic_AudioBitRate2.Name = "labelStatic_AudioBitRate2"
        Me.labelStatic_AudioBitRate2.Size = New System.Drawing.Size(161, 13)
        Me.labelStatic_AudioBitRate2.TabIndex = 35
        Me.labelStatic_AudioBitRate2.Text = "Audio Quality Percentage (VBR):"
        '
        'checkBox_AudioDownMix
        '
        Me.checkBox_AudioDownMix.AutoSize = True
        Me.checkBox_AudioDownMix.Location = New System.Drawing.Point(237, 18)
        Me.checkBox_AudioDownMix.Name = "checkBox_AudioDownMix"
        Me.checkBox_AudioDownMix.Size = New System.Drawing.Size(133, 17)
        Me.checkBox_AudioDownMix.TabIndex = 0
        Me.checkBox_AudioDownMix.Text = "Downmix 5.1 to Stereo"
        Me.checkBox_AudioDownMix.UseVisualStyleBackColor = True
        '
        'numericUpDown_AudioBitRateQuality
        '
        Me.numericUpDown_AudioBitRateQuality.Location = New System.Drawing.Point(170, 17)
        Me.numericUpDown_AudioBitRateQuality.Name = "numericUpDown_AudioBitRateQuality"
        Me.numericUpDown_AudioBitRateQuality.Size = New System.Drawing.Size(59, 20)
        Me.numericUpDown_AudioBitRateQuality.TabIndex = 33
        '
        'timerPercentComplete
        '
        Me.timerPercentComplete.Interval = 1000
        '
        'notifyIcon
        '
        Me.notifyIcon.Icon = CType(resources.GetObject("notifyIcon.Icon"), System.Drawing.Icon)
        Me.notifyIcon.Text = "Encode360 2.0 b2"
        '
        'form_Encode360
        '
        Me.AcceptButton = Me.button_StartEncoding
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(568, 449)
        Me.Controls.Add(Me.toolStrip)
        Me.Controls.Add(Me.groupBox_VideoEncodingOptions)
        Me.Controls.Add(Me.groupBox_GeneralInformation)
        Me.Controls.Add(Me.groupBox_AudioEncodingOptions)
        Me.Controls.Add(Me.groupBox_VideoInformation)
        Me.Controls.Add(Me.groupBox_GeneralOptions)
        Me.Controls.Add(Me.button_StartEncoding)
        Me.Controls.Add(Me.checkBox_UseAviSynth)
        Me.Controls.Add(Me.statusStrip)
        Me.Controls.Add(Me.checkBox_EncodeSubtitles)
        Me.Controls.Add(Me.groupBox_AudioInformation)
        Me.Controls.Add(Me.menuStrip)
        Me.Controls.Add(Me.listView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menuStrip
        Me.MaximizeBox = False
        Me.Name = "form_Encode360"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Encode360 2.0b2"
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        Me.menuStrip.ResumeLayout(False)
        Me.menuStrip.PerformLayout()
        Me.contextMenuStrip.ResumeLayout(False)
        Me.toolStrip.ResumeLayout(False)
        Me.toolStrip.PerformLayout()
        Me.groupBox_VideoInformation.ResumeLayout(False)
        Me.groupBox_VideoInformation.PerformLayout()
        Me.groupBox_AudioInformation.ResumeLayout(False)
        Me.groupBox_AudioInformation.PerformLayout()
        Me.groupBox_GeneralInformation.ResumeLayout(False)
        Me.groupBox_GeneralInformation.PerformLayout()
        Me.groupBox_GeneralOptions.ResumeLayout(False)
        Me.groupBox_GeneralOptions.PerformLayout()
        Me.groupBox_VideoEncodingOptions.ResumeLayout(False)
        Me.groupBox_VideoEncodingOptions.PerformLayout()
        CType(Me.numericUpDown_VideoBitRateQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox_AudioEncodingOptions.ResumeLayout(False)
        Me.groupBox_AudioEncodingOptions.PerformLayout()
        CType(Me.numericUpDown_AudioBitRateQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
