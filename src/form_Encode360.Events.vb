' Handles the encoding form's user interface events: switching between window and tray, startup,
' adding and removing queued files, starting or stopping the WMEncoderLib encoder, and option
' toggles. Load reads the Explorer registry entry and the form defaults before the form appears.
' Shown then runs the component check and command-line parsing, and in automatic mode goes
' straight into the same start/stop handler the buttons use. Drag-drop, the file dialog and the
' folder dialog each build a string array for subListViewAddFiles, and every list selection change
' goes through subListViewUpdate.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports WMEncoderLib

Partial Public Class form_Encode360
    Inherits System.Windows.Forms.Form



    Private Sub formEncode360Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles Me.Resize
        Dim strFunctionName As String = "Event/formEncode360Resize"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' Only minimizing sends the form to the tray; other resizes just log. The tray icon is
        ' shown here and hidden again on restore, so it is visible only while the form is hidden.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.notifyIcon.Visible = True
            Me.Hide()
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Form > Systray ", False)
        End If
    End Sub


    Private Sub notifyIconDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles notifyIcon.DoubleClick
        Dim strFunctionName As String = "Event/notifyIconDoubleClick"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' The state is restored before the form is shown, and the window manager is given the time
        ' to restore it: under Mono, showing a form that is still minimized raises Resize, which
        ' hides it again.
        Me.WindowState = FormWindowState.Normal
        While Me.WindowState = FormWindowState.Minimized
            Application.DoEvents()
        End While
        ' Show and BringToFront come after the state has left Minimized, and the tray icon is
        ' hidden last, so the form has been restored before the icon disappears.
        Me.Show()
        Me.BringToFront()
        Me.notifyIcon.Visible = False
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Systray > Form", False)
    End Sub


    Private Sub formEncode360Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles Me.Shown
        Dim strFunctionName As String = "Event/formEncode360Shown"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        'Required Components Detection
        Call subComponentCheck()

        'Parse the Command Line
        Call subParseCommandLine()


        'Encode This!
        If boolAutomaticMode = True Then
            ' Automatic mode depends on subParseCommandLine having run just above, which is why
            ' parsing comes before this check. The button handler is reused, so a stopped encoder
            ' starts processing the list, while any other encoder state is treated as a stop
            ' request.
            Call buttons_StartEncoding(sender, e)
        End If

    End Sub


    Private Sub formEncode360Load(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles MyBase.Load
        Dim strFunctionName As String = "Event/formEncode360Load"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)


        ' Check if registry entry for Explorer exists as intended.
        If Not My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\*\shell\Encode360\Command", "", "") = "" Then
            Me.toolStripMenuItem_ShowEncode360InExplorer.Checked = True
        End If

        ' Load runs before the form is first displayed, so the platform and the defaults are set
        ' before Shown starts the component check and any automatic encoding.
        Call subDetermineOSPlatform()
        Call subLoadFormDefaults()
    End Sub


    Private Sub formEncode360DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
      Handles Me.DragDrop
        Dim strFunctionName As String = "Event/formEncode360DragDrop"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        'The dropped items
        Dim objListViewDragDropItems() As String = CType(e.Data.GetData("FileDrop"), String())

        Call subListViewAddFiles(objListViewDragDropItems)
    End Sub


    Private Sub formEncode360DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
      Handles Me.DragEnter
        Dim strFunctionName As String = "Event/formEncode360DragEnter"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)


        ' Only file drops get the Copy effect. Any other data gets None, and WinForms then raises
        ' no DragDrop, so formEncode360DragDrop only ever receives file lists.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


    Private Sub buttons_AddFiles(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles toolStripMenuItem_AddFile.Click, toolStripButton_AddFiles.Click
        Dim strFunctionName As String = "Event/buttons_AddFiles"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        Dim strFileName As String

        ' The filter is rebuilt from funcBuildSupportedFormatsList each time, right before the
        ' dialog opens, so it always matches the current list of supported formats.
        Me.openFileDialog.Filter = funcBuildSupportedFormatsList()

        Dim objOpenFileDialogFileNames() As String = Nothing
        ' A cancelled dialog adds nothing and does not call subListViewAddFiles.
        If Me.openFileDialog.ShowDialog(Me) = DialogResult.OK Then
            objOpenFileDialogFileNames = Me.openFileDialog.FileNames

            For Each strFileName In objOpenFileDialogFileNames
                Call subLogDebugInfo("[INFO] " & strFunctionName & ": Selected: " & strFileName, False)
            Next

            Call subListViewAddFiles(objOpenFileDialogFileNames)
        End If
    End Sub


    Private Sub buttons_AddFolder(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles toolStripMenuItem_AddFolder.Click, toolStripButton_AddFolder.Click
        Dim strFunctionName As String = "Event/buttons_AddFolder"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)


        If Me.folderBrowserDialog.ShowDialog(Me) = DialogResult.OK Then
            Dim strFolderBrowserDialogSelectedPath As String
            strFolderBrowserDialogSelectedPath = Me.folderBrowserDialog.SelectedPath
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Selected: " & strFolderBrowserDialogSelectedPath, False)

            Dim objFolderBrowserDialogFileNames() As String = Nothing
            Dim intArrayCounter As Integer = 0

            ' GetFiles with only a path lists the folder's top-level files and does not recurse.
            ' Each file grows the array by one and is stored at its new upper bound: three files
            ' give sizes 1, 2 and 3 with indexes 0, 1 and 2. An empty folder leaves the array
            ' Nothing, and Nothing is what gets passed on.
            For Each strListViewAdd As String In My.Computer.FileSystem.GetFiles(strFolderBrowserDialogSelectedPath)
                ReDim Preserve objFolderBrowserDialogFileNames(intArrayCounter)
                objFolderBrowserDialogFileNames(UBound(objFolderBrowserDialogFileNames)) = strListViewAdd
                intArrayCounter += 1
            Next

            Call subListViewAddFiles(objFolderBrowserDialogFileNames)
        End If
    End Sub


    Private Sub buttons_RemoveSelected(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles toolStripButton_RemoveSelected.Click, toolStripMenuItem_RemoveSelected.Click, _
              contextStripMenuItem_RemoveSelected.Click
        ' http://msdn.microsoft.com/library/en-us/dv_vstechart/html/vbtchListViewProgrammingWithVBNET.asp

        Dim strFunctionName As String = "Event/buttons_RemoveSelected"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        Call subLogDebugInfo("Event/ButtonRemoveSelected:", False)
        Dim objListViewItem As ListViewItem
        ' Removal is driven by the current selection. Each removed item's Text is still readable
        ' after removal, which is why it is logged afterwards.
        For Each objListViewItem In Me.listView.SelectedItems
            Me.listView.Items.Remove(objListViewItem)
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Removed: " & objListViewItem.Text, False)
        Next
    End Sub


    Private Sub buttons_RemoveAll(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles toolStripButton_RemoveAll.Click, toolStripMenuItem_RemoveAll.Click
        Dim strFunctionName As String = "Event/buttons_RemoveAll"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' Clears every queued item whatever is selected. Clearing also empties the selection,
        ' which raises SelectedIndexChanged, and that path clears the property labels.
        Me.listView.Items.Clear()
    End Sub


    Private Sub buttons_StartEncoding(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles toolStripMenuItem_StartEncoding.Click, button_StartEncoding.Click
        Dim strFunctionName As String = "Event/buttons_StartEncoding"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Encoder State: " & objWMEncoder.RunState.ToString, False)
        ' One handler serves both as start and as stop. Only the stopped state begins a new batch
        ' through subEncodeProcessFiles; any other state stops the encoder.
        Select Case objWMEncoder.RunState
            Case Is = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
                Call subEncodeProcessFiles()
            Case Else
                ' Both flags are set before Stop() is called, so they are already true by the time
                ' the encoder leaves its running state.
                boolStopButtonPressed = True
                boolBatchComplete = True
                objWMEncoder.Stop()
        End Select
    End Sub


    Private Sub button_MoveEncodedBrowseFolder(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles button_BrowseFolderEncodedFiles.Click
        Dim strFunctionName As String = "Event/button_MoveEncodedBrowseFolder"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' A cancelled dialog leaves the existing text unchanged. The textbox can also be edited by
        ' hand, so the path it holds is not necessarily one chosen here.
        If Me.folderBrowserDialog.ShowDialog(Me) = DialogResult.OK Then
            Me.textBox_MoveEncodedFiles.Text = Me.folderBrowserDialog.SelectedPath
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Selected: " & Me.textBox_MoveEncodedFiles.Text, False)
        End If
    End Sub


    Private Sub button_MoveProcessedBrowseFolder(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles button_BrowseFolderProcessedFiles.Click
        Dim strFunctionName As String = "Event/button_MoveProcessedBrowseFolder"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)


        ' Same pattern as the encoded-files browse button, but it writes to the processed-files
        ' textbox. Both buttons share one folderBrowserDialog, so it opens at the path last chosen
        ' by either.
        If Me.folderBrowserDialog.ShowDialog(Me) = DialogResult.OK Then
            Me.textBox_MoveProcessedFiles.Text = Me.folderBrowserDialog.SelectedPath
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Selected: " & Me.textBox_MoveProcessedFiles.Text, False)
        End If
    End Sub


    Private Sub button_AboutBox(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles toolStripMenuItem_About.Click
        Dim strFunctionName As String = "Event/button_AboutBox"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        Dim intSendPayPalQuestion As MsgBoxResult

        intSendPayPalQuestion = MsgBox("In time, a proper About Box will appear here. I'm too lazy to do it right now though..." & vbNewLine & vbNewLine & _
        "Developed by Sam Example (developer@mail.example)" & vbNewLine & _
        "Idea, advise, contributions and hosting by Alex Example (contributor@mail.example)" & vbNewLine & _
        "Additional contributions and general guinea-pig-type-experimentation by Chris Example and Pat Example." & vbNewLine & vbNewLine & _
        strAppTitle & " is DonationWare. Please donate something if you feel that this app is worthy." & vbNewLine & vbNewLine & _
        "Want to make a donation? Clicking Yes will bring you to the PayPal donation page.", MsgBoxStyle.YesNo, strAppTitle)

        ' Yes opens strPayPalURL with the desktop's URL handler, xdg-open (Mono's shell execute
        ' cannot open a URL). No only closes the box.
        If intSendPayPalQuestion = MsgBoxResult.Yes Then
            ' The URL comes from strPayPalURL. The process is started without waiting for it, and
            ' nothing checks whether it launched.
            System.Diagnostics.Process.Start("xdg-open", strPayPalURL)
        End If
    End Sub


    Private Sub button_Exit(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles toolStripMenuItem_Exit.Click
        Dim strFunctionName As String = "Event/button_Exit"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' Environment.Exit ends the process at once with exit code 0, without closing the form
        ' through its normal close sequence.
        System.Environment.Exit(0)
    End Sub


    Private Sub checkBox_MoveProcessedFilesCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles checkBox_MoveProcessedFiles.CheckedChanged
        Dim strFunctionName As String = "Event/checkBox_MoveProcessedFilesCheckedChanged"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' The textbox and its browse button are enabled and disabled together and follow the
        ' checkbox on every change.
        If Me.checkBox_MoveProcessedFiles.CheckState = CheckState.Checked Then
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Checked", False)
            Me.textBox_MoveProcessedFiles.Enabled = True
            Me.button_BrowseFolderProcessedFiles.Enabled = True
        Else
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Unchecked", False)
            Me.textBox_MoveProcessedFiles.Enabled = False
            Me.button_BrowseFolderProcessedFiles.Enabled = False
        End If
    End Sub


    Private Sub checkBox_MoveEncodedFilesCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles checkBox_MoveEncodedFiles.CheckedChanged
        Dim strFunctionName As String = "Event/checkBox_MoveEncodedFilesCheckedChanged"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)


        ' Mirrors the processed-files handler for the encoded-files textbox and its browse button.
        If Me.checkBox_MoveEncodedFiles.CheckState = CheckState.Checked Then
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Checked", False)
            Me.textBox_MoveEncodedFiles.Enabled = True
            Me.button_BrowseFolderEncodedFiles.Enabled = True
        Else
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Unchecked", False)
            Me.textBox_MoveEncodedFiles.Enabled = False
            Me.button_BrowseFolderEncodedFiles.Enabled = False
        End If
    End Sub


    Private Sub checkBox_UseAviSynth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles checkBox_UseAviSynth.CheckedChanged
        Dim strFunctionName As String = "Event/checkBox_UseAviSynth_CheckedChanged"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        If Me.checkBox_UseAviSynth.CheckState = CheckState.Checked Then
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Checked", False)
            ' boolUseAviSynth is shared form state and is read outside this handler. This handler
            ' only sets it.
            boolUseAviSynth = True
        Else
            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Unchecked", False)
            boolUseAviSynth = False
        End If

        'Only run if listView is already populated and only one item is selected
        If Me.listView.SelectedItems.Count = 1 Then
            Call subListViewUpdate()
        End If
    End Sub


    Private Sub checkBox_AutoResize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles checkBox_AutoScale.CheckedChanged
        Dim strFunctionName As String = "Event/checkBox_AutoResize_CheckedChanged"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        If Me.checkBox_AutoScale.Checked = True Then
            'AutoScale Enabled

            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Checked", False)

            'The combobox selections
            Me.comboBox_TVResolution.Enabled = True
            ' Both comboboxes are unlocked only while AutoScale is on, so a new resolution choice
            ' can only come from the user while scaling applies.
            Me.comboBox_OutputSize.Enabled = True

            'Only run if listView is already populated and only one item is selected
            If Me.listView.SelectedItems.Count = 1 Then
                ' With zero or several items selected no single file drives the result, so the
                ' output label keeps its current text.
                Call subDetermineOutputResolution()
            End If
        Else
            'AutoScale Disabled

            Call subLogDebugInfo("[INFO] " & strFunctionName & ": Unchecked", False)

            'The combobox selections
            Me.comboBox_TVResolution.Enabled = False
            Me.comboBox_OutputSize.Enabled = False

            'Output resolution
            Me.label_OutputResolution.Text = "N/A"
        End If
    End Sub


    Private Sub comboBox_ResolutionFractionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles comboBox_OutputSize.SelectionChangeCommitted
        Dim strFunctionName As String = "Event/comboBox_ResolutionFractionChanged"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' SelectionChangeCommitted is raised only by a user's choice, not when code sets the
        ' selection, so loading defaults does not trigger this recalculation. Unlike the AutoScale
        ' handler, this one does not check how many items are selected.
        Call subDetermineOutputResolution()
    End Sub


    Private Sub comboBox_TVResolutionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles comboBox_TVResolution.SelectionChangeCommitted
        Dim strFunctionName As String = "Event/comboBox_TVResolutionChanged"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' Same recalculation as the output-size combobox, raised on the same user-only event.
        Call subDetermineOutputResolution()
    End Sub


    Private Sub subListViewContextMenuOpened(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
      Handles contextMenuStrip.Opening
        Dim strFunctionName As String = "Event/subListViewContextMenuOpened"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        'cancel the ContextMenu action because ListView has no items
        If Me.listView.Items.Count = 0 Then
            ' With an empty list the menu does not open at all, so its Remove Selected item can
            ' only run when there are items.
            e.Cancel = True
        End If
    End Sub


    Private Sub subListViewSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles listView.SelectedIndexChanged
        Dim strFunctionName As String = "Event/subListViewSelectionChanged"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        ' Every selection change, including a change to none, goes through subListViewUpdate,
        ' which keeps the status text and the property labels in step.
        Me.subListViewUpdate()
    End Sub


    Private Sub subListViewUpdate()
        Dim strFunctionName As String = "Support/subListViewUpdate"
        Call subLogDebugInfo("[INFO] " & strFunctionName & ": Event Raised", False)

        'This one is for MULTIPLE SELECTED FILES
        If Me.listView.SelectedItems.Count > 1 Then
            ' For example, three selected items give "Selected 3 items". No file properties are
            ' read for several items.
            Me.toolStripLabel_Status.Text = "Selected " & Me.listView.SelectedItems.Count & " items"

        ElseIf Me.listView.SelectedItems.Count = 1 Then
            'This one is for JUST ONE SELECTED FILE
            Call subDetermineFileProperties(Me.listView.SelectedItems(0).Text)
            ' subDetermineFileProperties gets the item's Text, which is treated as a file path,
            ' and runs before the status text is set.
            Me.toolStripLabel_Status.Text = "Selected: " & Me.listView.SelectedItems(0).Text
        Else
            'No items selected
            Me.toolStripLabel_Status.Text = Nothing
        End If

        ' Every count other than one (zero or several) clears the property labels, so values from
        ' an earlier single selection do not stay on screen. For exactly one item they are left to
        ' subDetermineFileProperties.
        If Me.listView.SelectedItems.Count <> 1 Then
            Me.label_VideoDuration.Text = Nothing
            Me.label_VideoType.Text = Nothing
            Me.label_VideoResolution.Text = Nothing
            Me.label_VideoAspectRatio.Text = Nothing
            Me.label_VideoBitRate.Text = Nothing
            Me.label_VideoFPS.Text = Nothing
            Me.label_AudioType.Text = Nothing
            Me.label_AudioHz.Text = Nothing
            Me.label_AudioChannels.Text = Nothing
            Me.label_AudioBitRate.Text = Nothing
        End If
    End Sub
End Class
