''' <summary>
''' One test a job of ../shared/jobs.md, through form1 as the program joins it: a real form1
''' driven through its controls, or LandFlyer.exe started as a user starts it.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' Four corners of a 5000 x 3000 rectangle in the z = 0 plane, split into two triangles, 1-2-3
    ''' and 1-3-4. Written as the user's ship1.obj, it should load as exactly 2 faces (J05), and
    ''' drawing it should fill the whole rectangle (J06).
    ''' </summary>
    Private Const Square As String = "v 0 0 0" & vbLf & "v 5000 0 0" & vbLf & "v 5000 3000 0" & vbLf &
                                     "v 0 3000 0" & vbLf & "f 1 2 3" & vbLf & "f 1 3 4" & vbLf

    <Fact>
    Public Sub J01_Screensaver()
        ' The copied LandFlyer.exe lives in a fresh folder, so no earlier test's model files are
        ' present.
        NewFolder()
        Dim p As Process = Launch("/s")
        Try
            ' WindowOf waits for the "Form1" window, then reads its geometry from xdotool's shell
            ' output. In screensaver mode, the form must fill the 800 x 600 screen from its
            ' top-left corner.
            Dim w As Dictionary(Of String, Integer) = WindowOf(p)
            Assert.Equal({0, 0, 800, 600}, {w("X"), w("Y"), w("WIDTH"), w("HEIGHT")})
            ' In screensaver mode, the settings panel's grey must not appear at the right edge.
            Assert.False(PanelShown())
            Using first As Bitmap = Screenshot()
                ' The two shots are 500 ms apart, and every 10th pixel each way is sampled, giving
                ' 80 x 60 = 4800 samples. More than 100 changed samples means the picture moves.
                ' More than 20 distinct colours in the first shot means something more than a flat
                ' fill.
                Threading.Thread.Sleep(500)
                Using second As Bitmap = Screenshot()
                    Dim changed As Integer = 0
                    Dim colours As New HashSet(Of Integer)
                    For y As Integer = 0 To 599 Step 10
                        For x As Integer = 0 To 799 Step 10
                            colours.Add(first.GetPixel(x, y).ToArgb())
                            If first.GetPixel(x, y) <> second.GetPixel(x, y) Then changed += 1
                        Next
                    Next
                    Assert.True(changed > 100, "the picture does not move")
                    Assert.True(colours.Count > 20, "no landscape")
                End Using
            End Using
        Finally
            ' With zero seconds to wait, Ended kills a still-running screensaver, even when an
            ' assertion above has failed.
            Ended(p, 0)
        End Try
    End Sub

    <Fact>
    Public Sub J02_MoveClickOrKeyLeavesTheScreensaver()
        ' Each user action gets its own freshly started screensaver. The action string doubles as
        ' the assertion message, naming which one failed.
        For Each user As String In {"mousemove_relative 50 0", "click 1", "key a"}
            ' The pointer is parked at the screen centre before launch, so the only movement after
            ' the window appears is the one under test.
            Xdo("mousemove 400 300")
            NewFolder()
            Dim p As Process = Launch("/s")
            WindowOf(p)
            Xdo(user)
            Assert.True(Ended(p), user)
        Next
    End Sub

    <Fact>
    Public Sub J03_SettingsPanel()
        ' Open deletes the saved settings first, so the panel starts on the built-in right-hand
        ' side.
        Using f As form1 = Open()
            Assert.True(f.Panel1.Visible)
            Assert.Equal(f.Width - f.Panel1.Width, f.Panel1.Left)
            Dim shown As String = f.Label3.Text
            ' Pumping the message loop for 300 ms lets Timer1 tick and rewrite Label3. The label's
            ' text must change and end in "fps)".
            Pump(300)
            Assert.NotEqual(shown, f.Label3.Text)
            Assert.EndsWith("fps)", f.Label3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub J04_PreviewEndsAtOnce()
        NewFolder()
        ' With /p, the program must exit on its own within Ended's default 10 seconds, with exit
        ' code 0.
        Dim p As Process = Launch("/p")
        Assert.True(Ended(p))
        Assert.Equal(0, p.ExitCode)
    End Sub

    <Fact>
    Public Sub J05_ChooseAModel()
        Using f As form1 = Open()
            ' Open writes no model files unless given model1, so all three existing here shows
            ' form1 wrote them into its cfgfolder, which Open set to the current folder.
            For Each model As String In {"ship1.obj", "ship2.obj", "ship3.obj"}
                Assert.True(File.Exists(model), model)
            Next
            f.RadioButton2.Checked = True
            ' The built-in ship 2 and ship 3 models load as 16 and 12 faces.
            Assert.Equal(16, Field(f, "loadedobjpolys"))
            f.RadioButton3.Checked = True
            Assert.Equal(12, Field(f, "loadedobjpolys"))

            ' With ship2.obj gone, reselecting ship 2 must write the file again: the ship2
            ' resource text plus one newline.
            File.Delete("ship2.obj")
            f.RadioButton2.Checked = True
            Assert.Equal(Global.LandFlyer.My.Resources.ship2 & Environment.NewLine, File.ReadAllText("ship2.obj"))

            ' Selecting ship 1 again reloads ship1.obj from disk. The edited file, not the
            ' built-in model, decides the face count, which is 2.
            File.WriteAllText("ship1.obj", Square)
            f.RadioButton1.Checked = True
            Assert.Equal(2, Field(f, "loadedobjpolys"))
        End Using
    End Sub

    <Fact>
    Public Sub J05_AModelThatCannotBeReadEndsTheProgram()
        ' A folder named ship1.obj stands where the model file should be, so reading it must fail.
        Directory.CreateDirectory(Path.Combine(NewFolder(), "ship1.obj"))
        Dim p As Process = Launch("/c")
        ' The program waits on a message box titled "LandFlyer" instead of exiting at once.
        Dim box As Dictionary(Of String, Integer) = WindowOf(p, title:="LandFlyer")
        Assert.False(p.HasExited)
        ' The box is focused by the WINDOW id that WindowOf returned; pressing Return must then
        ' let the program end.
        Xdo("windowfocus --sync " & box("WINDOW") & " key Return")
        Assert.True(Ended(p))
    End Sub

    <Fact>
    Public Sub J06_EveryFaceOfTheModelIsDrawn()
        Using f As form1 = Open(model1:=Square)
            ' Stopping Timer1 keeps a timer tick from redrawing between Makebmp and the read of
            ' Zbuffer.
            f.Timer1.Stop()
            CallPrivate(f, "Makebmp")
            ' The square stands at depth 400, far nearer than any land on the screen.
            Dim near As Integer = CType(Field(f, "Zbuffer"), Integer()).Count(Function(z) z < 2000)
            ' Seen from the camera, the 350 x 210 square covers about 63000 pixels, one
            ' triangle half of that.
            Assert.InRange(near, 55000, 70000)
        End Using
    End Sub

    <Fact>
    Public Sub J07_Landscape()
        Using f As form1 = Open()
            f.Timer1.Stop()
            Dim shipVerts As Integer = CInt(Field(f, "loadedobjverts"))
            ' The landscape adds 115 x 90 = 10350 vertices and 115 x 88 x 2 = 20240 triangles on
            ' top of the ship's own counts.
            Assert.Equal(115 * 90, CInt(Field(f, "vertcount")) - shipVerts)
            Assert.Equal(115 * 88 * 2, CInt(Field(f, "polycount")) - CInt(Field(f, "loadedobjpolys")))

            Dim soffy As Integer = CInt(Field(f, "Soffy"))
            ' With the default ship 1, one tick advances Soffy by exactly 1.
            Tick(f)
            Assert.Equal(soffy + 1, CInt(Field(f, "Soffy")))
            ' vc is the vertex at row 20, column 7 after the ship's vertices. Its grid position
            ' comes from vc Mod 90 plus Soffx and vc \ 90 plus the advanced Soffy.
            Dim vc As Integer = shipVerts + 90 * 20 + 7
            Dim x As Integer = vc Mod 90 + CInt(Field(f, "Soffx"))
            Dim y As Integer = vc \ 90 + soffy + 1
            ' The expected height is 480, plus 12 times the coarse noise at scale 0.029, plus the
            ' fine noise at scale 0.19. Each noise term is a CalcPixel2D value from 0 to 255. The
            ' test reads the same shared static Seed that form1 used.
            Dim height As Single = 480 + SimplexNoise.Noise.CalcPixel2D(x, y, 0.029) * 12 + SimplexNoise.Noise.CalcPixel2D(x, y, 0.19)
            Assert.Equal(height, CType(Field(f, "Verts"), Numerics.Vector3())(vc).Y, 0.01)

            ' Selecting ships 2 and 3 rebuilds the land each time. At least two distinct seeds
            ' across the three builds shows a rebuild reseeds the noise.
            Dim seeds As New HashSet(Of Integer) From {SimplexNoise.Noise.Seed}
            f.RadioButton2.Checked = True
            seeds.Add(SimplexNoise.Noise.Seed)
            f.RadioButton3.Checked = True
            seeds.Add(SimplexNoise.Noise.Seed)
            Assert.True(seeds.Count > 1, "the same land on every rebuild")
            Tick(f)
            ' After the rebuilds and one tick, Soffy equals the value read before the first tick,
            ' not that value plus 2.
            Assert.Equal(soffy, CInt(Field(f, "Soffy"))) ' ship 3 flies the other way
        End Using
    End Sub

    <Fact>
    Public Sub J08_AnimateStopsAndResumes()
        Using f As form1 = Open()
            ' The first click stops the animation. Pumping 100 ms lets any pending tick land
            ' before Soffy is read. Soffy must then hold still for 300 ms, and change again after
            ' the second click.
            f.Button4.PerformClick()
            Pump(100)
            Dim soffy As Object = Field(f, "Soffy")
            Pump(300)
            Assert.Equal(soffy, Field(f, "Soffy"))
            f.Button4.PerformClick()
            Pump(300)
            Assert.NotEqual(soffy, Field(f, "Soffy"))
        End Using
    End Sub

    <Fact>
    Public Sub J09_MovingLight()
        Using f As form1 = Open()
            f.Timer1.Stop()
            ' The angle is read before the tick: the tick places the light using the angle as it
            ' stood.
            Dim count As Double = CDbl(Field(f, "light_angle"))
            Tick(f)
            Dim light As Numerics.Vector3 = CType(Field(f, "light"), Numerics.Vector3)
            Dim shipcenter As Numerics.Vector3 = CType(Field(f, "shipcenter"), Numerics.Vector3)
            Assert.Equal(shipcenter.X + 11000 * Math.Sin(count), light.X, 0.1)

            ' With CheckBox3 off, a tick puts the light at the fixed X 400, Y -600. Each later
            ' tick moves it 100 lower in Z.
            f.CheckBox3.Checked = False
            Tick(f)
            light = CType(Field(f, "light"), Numerics.Vector3)
            Assert.Equal({400.0F, -600.0F}, {light.X, light.Y})
            Tick(f)
            Assert.Equal(light.Z - 100, CType(Field(f, "light"), Numerics.Vector3).Z)
        End Using
    End Sub

    <Fact>
    Public Sub J10_RunSpeed()
        Using f As form1 = Open()
            f.NumericUpDown1.Value = 20
            ' 20 frames per second gives a timer interval of 1000 / 20 = 50 ms.
            Assert.Equal(50, f.Timer1.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub J11_Shading()
        Using f As form1 = Open()
            f.Timer1.Stop()
            ' Timer1 is stopped and no tick runs, so the frame must change from the checkbox
            ' change alone. More than 100000 pixels must differ.
            Dim shaded As Integer() = Frame(f)
            f.CheckBox10.Checked = False
            Assert.Equal("Light only", f.CheckBox10.Text)
            Assert.True(Differ(shaded, Frame(f)) > 100000, "the shading is unchanged")
            f.CheckBox10.Checked = True
            Assert.Equal("Shading + light", f.CheckBox10.Text)
        End Using
    End Sub

    <Fact>
    Public Sub J12_Colours()
        Using f As form1 = Open()
            f.Timer1.Stop()
            f.CheckBox1.Checked = True
            Assert.Equal("Ship lighting", f.CheckBox1.Text)
            ' With CheckBox1 checked, the three track bars show the ship's colour, which defaults
            ' to 200, 168, 28.
            Assert.Equal({200, 168, 28}, {f.TrackBar3.Value, f.TrackBar4.Value, f.TrackBar5.Value})
            Dim before As Integer() = Frame(f)
            f.TrackBar3.Value = 10
            ' Setting Value raises no Scroll event, so OnScroll is invoked by reflection to run
            ' the handler as a user's drag would.
            CallPrivate(f.TrackBar3, "OnScroll", EventArgs.Empty)
            Assert.Equal(10, Field(f, "shipr"))
            Assert.True(Differ(before, Frame(f)) > 5000, "the ship's colour is unchanged")

            f.CheckBox1.Checked = False
            Assert.Equal("Land lighting", f.CheckBox1.Text)
            ' Unchecked, the same track bars show the land light's colour, 96, 96, 96.
            Assert.Equal({96, 96, 96}, {f.TrackBar3.Value, f.TrackBar4.Value, f.TrackBar5.Value})
        End Using
    End Sub

    <Fact>
    Public Sub J13_Shininess()
        Using f As form1 = Open()
            f.TrackBar9.Value = 50
            CallPrivate(f.TrackBar9, "OnScroll", EventArgs.Empty)
            ' Shininess 50 gives a diffmult of 0.4; RuleTests checks that 100 gives 0.7.
            Assert.Equal(0.4, CDbl(Field(f, "diffmult")), 6)
        End Using
    End Sub

    <Fact>
    Public Sub J14_SpanTwoMonitors()
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\LFlyer")
            key.SetValue("span", True)
        End Using
        NewFolder()
        ' TWO_SCREENS names an X display with two screens. With "span" saved as True, the window
        ' must be twice the one-screen width of 800.
        Dim p As Process = Launch("/c", Environment.GetEnvironmentVariable("TWO_SCREENS"))
        Try
            Dim w As Dictionary(Of String, Integer) = WindowOf(p, Environment.GetEnvironmentVariable("TWO_SCREENS"))
            Assert.Equal({1600, 600}, {w("WIDTH"), w("HEIGHT")})
        Finally
            Ended(p, 0)
            ' Passing False makes DeleteSubKey quiet when the key is missing, and removing it
            ' keeps later tests from inheriting the span setting.
            Registry.CurrentUser.DeleteSubKey("Software\LFlyer", False)
        End Try
    End Sub

    <Fact>
    Public Sub J15_SaveSettings()
        Using f As form1 = Open()
            f.NumericUpDown1.Value = 25
            f.RadioButton3.Checked = True
            f.CheckBox10.Checked = False
            f.FlipToolStripMenuItem1.PerformClick()
            Dim boxes As List(Of String) = Dialogs(Sub() f.SaveSettingsAsDefaultToolStripMenuItem.PerformClick())
            ' The box has an empty caption, so its entry starts with "|".
            Assert.Equal({"|The current program settings have been saved as the new default setup"}, boxes)
        End Using
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\LFlyer")
            ' Saving writes exactly these 16 values, compared in ordinal order.
            Assert.Equal({"b", "chkbox", "flip", "fps", "g", "lgt", "md1", "md2", "md3", "r", "sb", "sg", "shade", "shiny", "span", "sr"},
                         key.GetValueNames().OrderBy(Function(n) n, StringComparer.Ordinal))
        End Using
        ' Reopening without clearing must restore 25 fps, ship 3, shading off and the flipped
        ' panel at the left.
        Using f As form1 = Open(keepSettings:=True)
            Assert.Equal(25D, f.NumericUpDown1.Value)
            Assert.True(f.RadioButton3.Checked)
            Assert.False(f.CheckBox10.Checked)
            Assert.Equal(0, f.Panel1.Left)
        End Using
    End Sub

    <Fact>
    Public Sub J16_ClearSettings()
        Using f As form1 = Open()
            f.NumericUpDown1.Value = 25
            Dialogs(Sub() f.SaveSettingsAsDefaultToolStripMenuItem.PerformClick())
            ' The second clear runs with no key left. It must still show the same message, without
            ' an error.
            For Each again As Integer In {1, 2}
                Dim boxes As List(Of String) = Dialogs(Sub() f.ClearDefaultSettingsToolStripMenuItem.PerformClick())
                Assert.Equal({"|Custom defaults removed. Restart the Screensaver to see the changes."}, boxes)
                Assert.Null(Registry.CurrentUser.OpenSubKey("Software\LFlyer"))
            Next
        End Using
        ' The next start shows Load_Defaults' built-in defaults.
        Using f As form1 = Open(keepSettings:=True)
            Assert.Equal(f.Width - f.Panel1.Width, f.Panel1.Left)
            Assert.Equal({False, True, False, True, False, False, True},
                         {f.CheckBox2.Checked, f.CheckBox3.Checked, f.CheckBox1.Checked,
                          f.RadioButton1.Checked, f.RadioButton2.Checked, f.RadioButton3.Checked, f.CheckBox10.Checked})
            Assert.Equal(30D, f.NumericUpDown1.Value)
            Assert.Equal(43, f.TrackBar9.Value)
            ' These are the built-in colours: ship 200, 168, 28 and land light 96 each. Along with
            ' 30 fps, shininess 43 and ship 1, they are what a start with no saved key shows.
            Assert.Equal({200, 168, 28, 96, 96, 96}, {"shipr", "shipg", "shipb", "lightr", "lightg", "lightb"}.Select(Function(n) CInt(Field(f, n))))
        End Using
    End Sub

    <Fact>
    Public Sub J17_About()
        Using f As form1 = Open()
            Dim boxes As List(Of String) = Dialogs(Sub() f.AboutToolStripMenuItem.PerformClick())
            Assert.Single(boxes)
            ' Exactly one box opens, captioned "About".
            Assert.StartsWith("About|LandFlyer By", boxes(0))
        End Using
    End Sub

    <Fact>
    Public Sub J18_FlipPanel()
        Using f As form1 = Open()
            ' Each click moves the panel to the other side, so two clicks bring it back to the
            ' right.
            f.FlipToolStripMenuItem1.PerformClick()
            Assert.Equal(0, f.Panel1.Left)
            f.FlipToolStripMenuItem1.PerformClick()
            Assert.Equal(f.Width - f.Panel1.Width, f.Panel1.Left)
        End Using
    End Sub

    <Fact>
    Public Sub J19_Exit()
        NewFolder()
        Dim p As Process = Launch("/c")
        WindowOf(p)
        ' Exit is the last item of the menu bar, at the top of the panel on the right.
        Xdo("mousemove 765 13 click 1")
        Assert.True(Ended(p))
    End Sub
End Class
