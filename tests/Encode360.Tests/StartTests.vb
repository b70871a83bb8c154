Imports Encode360

Public Class StartTests
    <Fact>
    Public Sub StartLoadsTheSavedDefaultsWithoutPrompts()
        OnUi(Sub()
                 ' The settings are saved before the form exists, so its load reads these values
                 ' back as defaults.
                 Encode360.My.Settings.TVResolution = 8
                 Encode360.My.Settings.VideoQuality = 42
                 Encode360.My.Settings.AudioDownMix = True
                 Encode360.My.Settings.MoveEncodedFilesPath = "/tmp/out"
                 Encode360.My.Settings.Save()
                 Dim form As form_Encode360 = ShowMainForm()
                 Assert.Equal(8, form.comboBox_TVResolution.SelectedIndex)
                 ' The value is compared as a Decimal because NumericUpDown.Value is a Decimal.
                 Assert.Equal(42D, form.numericUpDown_VideoBitRateQuality.Value)
                 Assert.True(form.checkBox_AudioDownMix.Checked)
                 Assert.Equal("/tmp/out", form.textBox_MoveEncodedFiles.Text)
                 ' The components are found where a 64-bit system keeps them.
                 Assert.Equal(Environment.Is64BitOperatingSystem, Log().Contains("Platform: x64"))
                 Assert.Empty(Prompts)
                 ' AviSynth is registered in the test registry, so its box stays enabled.
                 Assert.True(form.checkBox_UseAviSynth.Enabled)
             End Sub)
    End Sub
End Class
