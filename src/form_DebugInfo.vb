Public Class form_DebugInfo

    ''' <summary>
    ''' Hiding keeps the form and its log alive. With ControlBox off, this button is the only way to
    ''' dismiss the window.
    ''' </summary>
    Private Sub button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Close.Click
        ' Instead of showing the form again, use Hide() becauase 
        ' Show() will result in the form location "jumping" to the 
        ' last position of the main form.
        Me.Hide()
    End Sub

    Private Sub button_CopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_CopyToClipboard.Click
        'Copy the contents of the text box to the clipboard
        If richTextBox_Logging.Text <> Nothing Then
            ' Reached only with non-empty text, since VB compares Nothing as an empty string.
            ' SetText rejects empty text.
            My.Computer.Clipboard.SetText(richTextBox_Logging.Text, TextDataFormat.Text)
            MsgBox("The clipboard has been populated with the debug information", vbInformation, strAppTitle)
        End If

    End Sub

    Private Sub richTextBox_Logging_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles richTextBox_Logging.TextChanged
        'Scroll the last line of text into view
        richTextBox_Logging.SelectionStart = richTextBox_Logging.TextLength()
        richTextBox_Logging.ScrollToCaret()
    End Sub
End Class
