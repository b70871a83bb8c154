<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_DebugInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_DebugInfo))
        Me.button_CopyToClipboard = New System.Windows.Forms.Button
        Me.button_Close = New System.Windows.Forms.Button
        Me.richTextBox_Logging = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'button_CopyToClipboard
        '
        Me.button_CopyToClipboard.Location = New System.Drawing.Point(12, 227)
        Me.button_CopyToClipboard.Name = "button_CopyToClipboard"
        Me.button_CopyToClipboard.Size = New System.Drawing.Size(110, 23)
        Me.button_CopyToClipboard.TabIndex = 1
        Me.button_CopyToClipboard.Text = "C&opy to Clipboard"
        Me.button_CopyToClipboard.UseVisualStyleBackColor = True
        '
        'button_Close
        '
        Me.button_Close.Location = New System.Drawing.Point(382, 227)
        Me.button_Close.Name = "button_Close"
        Me.button_Close.Size = New System.Drawing.Size(75, 23)
        Me.button_Close.TabIndex = 2
        Me.button_Close.Text = "&Close"
        Me.button_Close.UseVisualStyleBackColor = True
        '
        'richTextBox_Logging
        '
        Me.richTextBox_Logging.BackColor = System.Drawing.SystemColors.Menu
        Me.richTextBox_Logging.Dock = System.Windows.Forms.DockStyle.Top
        Me.richTextBox_Logging.Location = New System.Drawing.Point(0, 0)
        Me.richTextBox_Logging.Name = "richTextBox_Logging"
        Me.richTextBox_Logging.ReadOnly = True
        Me.richTextBox_Logging.Size = New System.Drawing.Size(469, 221)
        Me.richTextBox_Logging.TabIndex = 3
        Me.richTextBox_Logging.Text = ""
        Me.richTextBox_Logging.WordWrap = False
        '
        'form_DebugInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.richTextBox_Logging)
        Me.Controls.Add(Me.button_Close)
        Me.Controls.Add(Me.button_CopyToClipboard)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "form_DebugInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Encode360 Debug Information"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents button_CopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents button_Close As System.Windows.Forms.Button
    Friend WithEvents richTextBox_Logging As System.Windows.Forms.RichTextBox
End Class
