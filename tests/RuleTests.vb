''' <summary>
''' The rules that the jobs rest on: the command line, Read_obj's face forms, Lighting's clamp
''' and the shininess cap, the one-screen size, and the mouse-move threshold.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub CommandLine_NoArgumentShowsThePanel_SWinsOverC()
        ' Each pair is a command line and whether the panel should show. With no argument, the
        ' panel appears. With "/cs", it does not, so s decides over c.
        For Each run As KeyValuePair(Of String, Boolean) In {New KeyValuePair(Of String, Boolean)("", True),
                                                             New KeyValuePair(Of String, Boolean)("/cs", False)}
            NewFolder()
            Dim p As Process = Launch(run.Key)
            Try
                WindowOf(p)
                Assert.Equal(run.Value, PanelShown())
            Finally
                Ended(p, 0)
            End Try
        Next
    End Sub

    <Fact>
    Public Sub ReadObj_FaceFormsAndQuads()
        ' Four vertices plus vt and vn lines, then faces in the plain, v/t/n and v//n forms, in
        ' both three- and four-vertex versions.
        Dim model As String = String.Join(vbLf, {"v 0 0 0", "v 5000 0 0", "v 5000 3000 0", "v 0 3000 0",
                                                 "vt 0 0", "vn 0 0 1",
                                                 "f 1 2 3", "f 1 2 3 4", "f 4/1/1 3/1/1 2/1/1",
                                                 "f 4/1/1 3/1/1 2/1/1 1/1/1", "f 2//1 3//1 4//1"})
        Using f As form1 = Open(model1:=model)
            Dim polys As Array = CType(Field(f, "polys"), Array)
            Dim faces As New List(Of String)
            For p As Integer = 0 To CInt(Field(f, "loadedobjpolys")) - 1
                Dim face As Object = polys.GetValue(p)
                ' Each face's vert1, vert2 and vert3 fields are read by reflection and joined into
                ' one string.
                faces.Add(String.Join(" ", {"vert1", "vert2", "vert3"}.Select(Function(n) face.GetType().GetField(n).GetValue(face))))
            Next
            ' A four-vertex face a b c d splits into a b c and a c d: 1 2 3 4 gives 1 2 3 and 1 3
            ' 4. Slash forms keep only the number before the first slash.
            Assert.Equal({"1 2 3", "1 2 3", "1 3 4", "4 3 2", "4 3 2", "4 2 1", "2 3 4"}, faces)
            Assert.Equal(5, CInt(Field(f, "loadedobjverts")))
        End Using
    End Sub

    <Fact>
    Public Sub Lighting_ClampsEachChannel_ShininessIsCapped()
        Using f As form1 = Open()
            f.Timer1.Stop()
            f.CheckBox10.Checked = False
            ' The light is put 11000 straight above along negative Y, facing a normal of (0, -1,
            ' 0).
            SetField(f, "light", New Numerics.Vector3(0, -11000, 0))
            Dim args() As Object = {New Numerics.Vector3(0, -1, 0), 0, 1000, 0, 1000}
            ' CallPrivate hands args to Invoke as its array, so the colour the method sets by
            ' reference comes back in args(1).
            CallPrivate(f, "Lighting", args)
            Assert.Equal(&HFFFF00FF, CInt(args(1)))

            f.TrackBar9.Value = 100
            CallPrivate(f.TrackBar9, "OnScroll", EventArgs.Empty)
            ' Shininess 100 yields 0.7, the cap that J13's 0.4 at 50 stays under.
            Assert.Equal(0.7, CDbl(Field(f, "diffmult")), 6)
        End Using
    End Sub

    <Fact>
    Public Sub Span_OneScreenUnchecksAndDisablesTheBox()
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\LFlyer")
            key.SetValue("span", True)
        End Using
        ' "span" is saved as True, but the display here has one screen. The form must clear and
        ' disable CheckBox2 and keep the 800 x 600 size.
        Using f As form1 = Open(keepSettings:=True)
            Assert.False(f.CheckBox2.Checked)
            Assert.False(f.CheckBox2.Enabled)
            Assert.Equal({800, 600}, {f.Width, f.Height})
        End Using
    End Sub

    <Fact>
    Public Sub MouseMove_UpTo20PixelsKeepsTheScreensaver()
        Xdo("mousemove 400 300")
        NewFolder()
        Dim p As Process = Launch("/s")
        WindowOf(p)
        ' A 20, 20 move must leave the screensaver running for 1.5 s. A further 21-pixel move must
        ' end it.
        Xdo("mousemove_relative 20 20")
        Assert.False(p.WaitForExit(1500))
        Xdo("mousemove_relative 21 0")
        Assert.True(Ended(p))
    End Sub
End Class
