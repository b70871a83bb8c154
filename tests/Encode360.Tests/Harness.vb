Imports System.Threading
Imports Encode360

''' <summary>
''' Runs each test on a UI thread of its own, against a registry store of the test run's, with the
''' stand-in components registered and a recording xdg-open first on the PATH. Message boxes are
''' answered with the button named in Answer, and their texts kept in Prompts.
''' </summary>
Module Harness
    ' Tests read these fields before they touch the registry, so that Mono's registry is first
    ' opened after MONO_REGISTRY_PATH is set below.
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "encode360-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "stubs"))
    Public ReadOnly Opened As String = Path.Combine(Work, "opened.txt")
    ''' <summary>The registry path under a hive where the program finds the components on this system.</summary>
    Public ReadOnly Software As String = If(Environment.Is64BitOperatingSystem, strRegistry64BitArchitecturePath, strRegistry32BitArchitecturePath)
    Public ReadOnly Hklm As String = "HKEY_LOCAL_MACHINE\" & Software & "\"
    Public Answer As String = "OK"
    ''' <summary>What to do, once, with the next modal dialog that is not a message box.</summary>
    Public OnDialog As Action
    Public Prompts As New List(Of String)
    ''' <summary>Finds the private members through which the tests reach into Mono's forms and the program.</summary>
    Public Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Sub New()
        Directory.CreateDirectory(Path.Combine(Work, "bin"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Work, "registry"))
        File.WriteAllText(Path.Combine(Work, "bin", "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & Opened & "'" & vbLf)
        Run("chmod", "+x " & Path.Combine(Work, "bin", "xdg-open"))
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Work, "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Run(Path.Combine(Stubs, "register"), "")
        ' A window manager, so that a window can be minimized; it leaves at once where one runs.
        Process.Start(New ProcessStartInfo("openbox") With {.UseShellExecute = False, .RedirectStandardError = True})
        Thread.Sleep(1000)
    End Sub

    ''' <summary>Runs body on a new STA thread that pumps messages, and rethrows what it threw.</summary>
    Public Sub OnUi(ByVal body As Action)
        Prompts.Clear()
        Answer = "OK"
        OnDialog = Nothing
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Dim answering As New System.Windows.Forms.Timer With {.Interval = 200}
                                 AddHandler answering.Tick, AddressOf AnswerMessageBoxes
                                 answering.Start()
                                 Try
                                     body()
                                 Catch ex As Exception
                                     failure = ex
                                 Finally
                                     answering.Stop()
                                     For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         form.Dispose()
                                     Next
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        If Not ui.Join(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The UI thread did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            If form.GetType().Name = "MessageBoxForm" Then
                Prompts.Add(CStr(form.GetType().GetField("msgbox_text", Hidden).GetValue(form)))
                form.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Answer).PerformClick()
            ElseIf form.Modal AndAlso OnDialog IsNot Nothing Then
                Dim answering As Action = OnDialog
                OnDialog = Nothing
                answering()
            End If
        Next
    End Sub

    ''' <summary>A control that a file dialog keeps in a private field.</summary>
    Public Function DialogControl(ByVal dialog As FileDialog, ByVal fieldName As String) As Control
        Return CType(GetType(FileDialog).GetField(fieldName, Hidden).GetValue(dialog), Control)
    End Function

    ''' <summary>Clicks a button kept in a private field of a file dialog, after setting the text of another.</summary>
    Public Sub Press(ByVal dialog As FileDialog, ByVal fieldName As String, ByVal buttonName As String, ByVal text As String)
        DialogControl(dialog, fieldName).Text = text
        CType(DialogControl(dialog, buttonName), Button).PerformClick()
    End Sub

    ''' <summary>Raises an event as the control itself does, through its protected On method.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, Hidden, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>Pumps messages until done() holds, or fails after the given seconds.</summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean), ByVal seconds As Integer)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not done()
            If DateTime.Now > until Then Throw New TimeoutException("Waited " & seconds & " s in vain")
            Application.DoEvents()
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' The main form as the program makes it, its default instance, shown with the given command line
    ''' and with Encode360.exe in place of the test host as the entry assembly.
    ''' </summary>
    Public Function ShowMainForm(ByVal ParamArray args As String()) As form_Encode360
        Dim app As Object = Encode360.My.MyProject.Application
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Hidden).SetValue(app, New ObjectModel.ReadOnlyCollection(Of String)(args))
        GetType(ApplicationServices.ApplicationBase).GetField("m_AssemblyInfo", Hidden).SetValue(app, New ApplicationServices.AssemblyInfo(GetType(form_Encode360).Assembly))
        ' As at a fresh start: an earlier test's /AUTO leaves automatic mode on.
        module_Globals.boolAutomaticMode = False
        Dim form As form_Encode360 = Encode360.My.MyProject.Forms.form_Encode360
        form.Show()
        WaitFor(Function() form.Visible, 10)
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Makes (once) a clip in the work folder: ffmpeg's test pattern in the given codec, and a tone when channels > 0.</summary>
    Public Function Clip(ByVal name As String, ByVal size As String, ByVal rate As String, ByVal channels As Integer, Optional ByVal seconds As Integer = 2, Optional ByVal codec As String = "mpeg4") As String
        Dim file As String = Path.Combine(Work, name)
        If Not IO.File.Exists(file) Then
            Dim audio As String = If(channels > 0, " -f lavfi -i sine=sample_rate=44100 -ac " & channels & " -c:a ac3", "")
            Run("ffmpeg", "-v error -y -f lavfi -i testsrc=size=" & size & ":rate=" & rate & audio & " -t " & seconds & " -c:v " & codec & " -shortest """ & file & """")
        End If
        Return file
    End Function

    ''' <summary>
    ''' Starts a program with its machine registry in the given folder, presses the keys until it ends
    ''' (within 30 s) and returns it, ended or not.
    ''' </summary>
    Public Function KeysUntilItEnds(ByVal start As ProcessStartInfo, ByVal registry As String, ByVal keys As String) As Process
        start.UseShellExecute = False
        start.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Work, registry)
        Dim program As Process = Process.Start(start)
        Try
            Run("timeout", "60 xdotool search --sync --name ""^Encode360 2.0b2$""")
            Dim until As DateTime = DateTime.Now.AddSeconds(30)
            While Not program.WaitForExit(2000) AndAlso DateTime.Now < until
                Run("xdotool", "key " & keys)
            End While
            Return program
        Finally
            If Not program.HasExited Then program.Kill()
        End Try
    End Function

    Public Sub Run(ByVal program As String, ByVal arguments As String)
        Dim child As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False})
        child.WaitForExit()
        If child.ExitCode <> 0 Then Throw New Exception(program & " " & arguments & " failed")
    End Sub

    Public Function Log() As String
        Return Encode360.My.MyProject.Forms.form_DebugInfo.richTextBox_Logging.Text
    End Function
End Module
