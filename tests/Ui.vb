''' <summary>
''' What the tests share: a form1 opened in a folder of its own, its message loop, its private
''' state, its message boxes, and LandFlyer.exe started as a user starts it.
''' </summary>
Module Ui
    Public ReadOnly Exe As String = GetType(form1).Assembly.Location

    ''' <summary>A new empty working folder, made the current one.</summary>
    Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "lf" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Directory.SetCurrentDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Clears the saved settings unless told to keep them, then shows a new form1 in a new
    ''' folder, where model1, if given, is the user's own ship1.obj.
    ''' </summary>
    Function Open(Optional keepSettings As Boolean = False, Optional model1 As String = Nothing) As form1
        If Not keepSettings Then Registry.CurrentUser.DeleteSubKey("Software\LFlyer", False)
        Dim dir As String = NewFolder()
        If model1 IsNot Nothing Then File.WriteAllText("ship1.obj", model1)
        Dim f As New form1()
        ' Here the program folder is the test runner's, so each form keeps its models in its own.
        SetField(f, "cfgfolder", dir)
        f.Show()
        Pump(200)
        Return f
    End Function

    Sub Pump(ms As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms
    End Sub

    Function Field(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Sub SetField(o As Object, name As String, value As Object)
        o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(o, value)
    End Sub

    Function CallPrivate(o As Object, name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, args)
    End Function

    ''' <summary>Runs one Timer1 tick, as the timer does.</summary>
    Sub Tick(f As form1)
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
    End Sub

    ''' <summary>Runs action, closes each message box it opens, and returns "caption|text" of each.</summary>
    Function Dialogs(action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If box.GetType().Name = "MessageBoxForm" Then
                                       seen.Add(box.Text & "|" & CStr(Field(box, "msgbox_text")))
                                       box.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        action()
        t.Dispose()
        Return seen
    End Function

    ''' <summary>
    ''' Starts a copy of LandFlyer.exe in the current folder with arg, on display (default: this
    ''' one's). As the system starts a screensaver, the working folder is not the program's but
    ''' one that cannot be written to: /proc.
    ''' </summary>
    Function Launch(arg As String, Optional display As String = Nothing) As Process
        File.Copy(Exe, "LandFlyer.exe", True)
        Dim psi As New ProcessStartInfo("mono", """" & Path.GetFullPath("LandFlyer.exe") & """ " & arg) With {
            .UseShellExecute = False, .WorkingDirectory = "/proc"}
        If display IsNot Nothing Then psi.EnvironmentVariables("DISPLAY") = display
        Return Process.Start(psi)
    End Function

    ''' <summary>Runs xdotool and returns what it prints.</summary>
    Function Xdo(args As String, Optional display As String = Nothing) As String
        Dim psi As New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        If display IsNot Nothing Then psi.EnvironmentVariables("DISPLAY") = display
        Using p As Process = Process.Start(psi)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    ''' <summary>
    ''' Waits for the started program's window of that title and returns its WINDOW id, X, Y,
    ''' WIDTH and HEIGHT.
    ''' </summary>
    Function WindowOf(p As Process, Optional display As String = Nothing, Optional title As String = "Form1") As Dictionary(Of String, Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim id As String = ""
        Do While id = "" AndAlso sw.Elapsed.TotalSeconds < 30 AndAlso Not p.HasExited
            Threading.Thread.Sleep(250)
            id = Xdo("search --onlyvisible --name ^" & title & "$", display).Trim()
        Loop
        Assert.NotEqual("", id)
        Threading.Thread.Sleep(1500) ' the first frames
        Dim geometry As New Dictionary(Of String, Integer)
        For Each line As String In Xdo("getwindowgeometry --shell " & id.Split(CChar(vbLf)).Last(), display).Split(CChar(vbLf))
            If line.Contains("=") Then geometry(line.Split("="c)(0)) = CInt(line.Split("="c)(1))
        Next
        Return geometry
    End Function

    Function Ended(p As Process, Optional seconds As Integer = 10) As Boolean
        If p.WaitForExit(seconds * 1000) Then Return True
        p.Kill()
        Return False
    End Function

    ''' <summary>The picture on the screen now.</summary>
    Function Screenshot() As Bitmap
        Dim shot As New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Using g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(0, 0, 0, 0, shot.Size)
        End Using
        Return shot
    End Function

    ''' <summary>Whether the settings panel's grey stands at the right edge of the screen.</summary>
    Function PanelShown() As Boolean
        Using shot As Bitmap = Screenshot()
            Return {150, 250, 350}.All(Function(y) shot.GetPixel(shot.Width - 4, y).ToArgb() = SystemColors.ButtonShadow.ToArgb())
        End Using
    End Function

    ''' <summary>How many pixels two frames differ in.</summary>
    Function Differ(a As Integer(), b As Integer()) As Integer
        Return Enumerable.Range(0, a.Length).Count(Function(i) a(i) <> b(i))
    End Function

    ''' <summary>The frame that form1 drew last.</summary>
    Function Frame(f As form1) As Integer()
        Return CType(CType(Field(f, "Colourbuffer"), Integer()).Clone(), Integer())
    End Function
End Module
