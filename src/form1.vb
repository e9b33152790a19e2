' Renders a flying-over-terrain screensaver entirely in software: a model read from OBJ text
' floats above a grid whose heights are recomputed from simplex noise each timer tick, so the
' ground appears to scroll beneath it. CheckBox2_Click rebuilds the scene. Nu_config sizes the
' window and pixel buffers, Read_obj fills Verts and polys from index 1, Center and Magnify place
' the model, and Make_Mesh appends the terrain after it. Each tick, Timer1_Tick moves the light
' and camera and refreshes terrain heights, then Makebmp clears the buffers, has Nu_rasterPoly
' project, cull, shade and draw triangles row by row, and copies the result into the bitmap shown
' by a full-window PictureBox. The shared arrays link these stages, and
' loadedobjverts/loadedobjpolys mark where the model ends and the terrain begins, while
' Load_Defaults and the save menu item move settings to and from a per-user registry key.
Option Explicit On
Option Infer Off
Imports System
Imports System.Numerics
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Public Class form1
    ''' <summary>
    ''' Opened or created once when the form is constructed; every settings read and write below
    ''' goes through this key.
    ''' </summary>
    Private settingskey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\LFlyer")
    ''' <summary>
    ''' Masks for pulling channels out of a packed ARGB Integer. blueMask doubles as the 255 upper
    ''' clamp in Lighting.
    ''' </summary>
    Private Const AlphaMask As Integer = &HFF000000
    Private Const RedMask As Integer = &HFF0000
    Private Const greenMask As Integer = &HFF00
    Private Const blueMask As Integer = &HFF
    ''' <summary>
    ''' Lock rectangle for the bitmap; Nu_config resizes it to the screen so LockBits covers the
    ''' whole image.
    ''' </summary>
    Dim rec As New Rectangle(0, 0, 1, 1)
    Dim Swidth, Sheight As Integer
    Dim rng As New Random
    Dim draw_timer As New Stopwatch
    Dim picbox As New PictureBox
    Dim P_right As Boolean = True
    Dim screencenter As New Vector3
    Dim camera As New Vector3
    Dim vertcount As Integer = 0
    Dim polycount As Integer = 0
    Dim MAX As Integer = 1000000
    ''' <summary>
    ''' Vertex store shared by model and terrain. Index 0 is left unused so OBJ face indices, which
    ''' start at 1, can index it directly; the model fills 1..loadedobjverts and the terrain grid
    ''' follows.
    ''' </summary>
    Dim Verts(MAX) As Vector3
    Structure Poly
        Dim vert1, vert2, vert3 As Integer
        Dim Draw_poly As Boolean
    End Structure
    ''' <summary>
    ''' Triangles as three indices into Verts; Draw_poly is recomputed per frame by the culling in
    ''' Nu_rasterPoly.
    ''' </summary>
    Dim polys(MAX) As Poly
    ''' <summary>
    ''' Per-triangle unit normals, written during rasterising and read by Lighting for the same
    ''' triangle.
    ''' </summary>
    Dim normals(MAX) As Vector3
    ''' <summary>
    ''' Start at a token size; Nu_config resizes both to one entry per screen pixel before anything
    ''' draws.
    ''' </summary>
    Dim Colourbuffer(10), Zbuffer(10) As Integer
    Dim size_array As Integer
    Dim drawpolys As Boolean = True
    Dim modelcenter As New Vector3
    Dim bmp As Bitmap
    Dim light As Vector3
    Dim lightr, lightg, lightb As Integer
    ''' <summary>
    ''' Base colour Lighting starts from when the shading checkbox is off.
    ''' </summary>
    Dim Obj_base_colour As Integer = &HFF010101
    Dim light_brightness As Integer
    Dim diffmult As Double = 0
    Dim cfgfolder As String = Application.StartupPath
    Dim shipcenter As Vector3
    ''' <summary>
    ''' Terrain grid is gsizeX columns by gsizeY rows with gstep world units between neighbours.
    ''' </summary>
    Dim gsizeX As Integer = 90
    Dim gsizeY As Integer = 116
    Dim gstep As Single = 750
    Dim Direction As Boolean = False
    Dim animate As Boolean = False
    Dim loadedobjverts As Integer = 0
    Dim loadedobjpolys As Integer = 0
    ''' <summary>
    ''' Offsets into the noise field; Soffy changes by one each tick so the same terrain vertices
    ''' sample a shifted patch of noise.
    ''' </summary>
    Dim Soffx As Integer = 0
    Dim Soffy As Integer = 0
    ''' <summary>
    ''' Both angles feed Math.Sin/Math.Cos, so they are in radians and each tick steps them by 0.01.
    ''' </summary>
    Dim light_angle As Double = 45
    Dim cam_angle As Double = 180
    Dim shipr, shipg, shipb As Integer
    Dim mpos As Point

    ''' <summary>
    ''' Reads the screensaver switches: "c" shows the settings panel, "p" quits at once, "s" runs
    ''' full screen. The "s" test runs last, so it wins over "c". With no argument the panel is
    ''' shown.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim menu As Boolean = False
        Dim args() As String = Environment.GetCommandLineArgs
        If args.Length > 1 Then
            If InStr(args(1), "c") > 0 Then menu = True  'show cfg menu
            If InStr(args(1), "p") > 0 Then End  'preview
            If InStr(args(1), "s") > 0 Then menu = False ' go straight to a full screensaver
        Else
            menu = True
        End If
        Array.Clear(args, 0, args.Length)

        ' In screensaver mode the panel is disposed and the cursor hidden, so mouse and key
        ' handlers treat a hidden panel as the signal to quit on input.
        If menu = False Then
            Panel1.Visible = False
            Cursor.Hide()
            Panel1.Dispose()
        Else
            Panel1.Visible = True
        End If
        ' The radio handlers are detached while defaults are restored, so setting each radio
        ' button does not trigger its own scene rebuild. Load_Defaults rebuilds once at its end
        ' instead.
        RemoveHandler RadioButton1.CheckedChanged, AddressOf RadioButton1_CheckedChanged
        RemoveHandler RadioButton2.CheckedChanged, AddressOf RadioButton1_CheckedChanged
        RemoveHandler RadioButton3.CheckedChanged, AddressOf RadioButton1_CheckedChanged

        ' The PictureBox covers the whole form, so input has to be routed from it to the form's
        ' handlers.
        AddHandler picbox.MouseClick, AddressOf Form1_MouseClick
        AddHandler picbox.MouseMove, AddressOf form1_MouseMove
        AddHandler picbox.KeyPress, AddressOf Form1_KeyPress

        ' Builds a first scene with the designer's radio choice; Load_Defaults then rebuilds it
        ' with the saved one.
        CheckBox2_Click(Me, e)

        Load_Defaults()
        AddHandler RadioButton1.CheckedChanged, AddressOf RadioButton1_CheckedChanged
        AddHandler RadioButton2.CheckedChanged, AddressOf RadioButton1_CheckedChanged
        AddHandler RadioButton3.CheckedChanged, AddressOf RadioButton1_CheckedChanged

        Timer1.Enabled = True
        Timer1.Start()
        animate = True
    End Sub

    ''' <summary>
    ''' Full scene rebuild, used both by the span checkbox and by the model radio buttons. Counters
    ''' and arrays are reset first so Read_obj and Make_Mesh write from a clean start.
    ''' </summary>
    Private Sub CheckBox2_Click(sender As Object, e As EventArgs) Handles CheckBox2.Click
        Dim zshift As Integer
        polycount = 0
        vertcount = 0
        loadedobjpolys = 0
        loadedobjverts = 0
        Array.Clear(Verts, 0, Verts.Length)
        Array.Clear(polys, 0, polys.Length)
        Nu_config()

        ' Each model ships as an embedded resource and is written beside the executable the first
        ' time it is missing. Write errors are swallowed, and a missing file is then caught by the
        ' load step below.
        If Not File.Exists(cfgfolder & "\ship1.obj") Then
            Try
                Dim writer As New StreamWriter(cfgfolder & "\ship1.obj")
                writer.WriteLine(My.Resources.ship1)
                writer.Close()
                writer.Dispose()
            Catch ex As Exception
            End Try
        End If
        If Not File.Exists(cfgfolder & "\ship2.obj") Then
            Try
                Dim writer As New StreamWriter(cfgfolder & "\ship2.obj")
                writer.WriteLine(My.Resources.ship2)
                writer.Close()
                writer.Dispose()
            Catch ex As Exception
            End Try
        End If
        If Not File.Exists(cfgfolder & "\ship3.obj") Then
            Try
                Dim writer As New StreamWriter(cfgfolder & "\ship3.obj")
                writer.WriteLine(My.Resources.Ship3)
                writer.Close()
                writer.Dispose()
            Catch ex As Exception
            End Try
        End If

        ' Any load failure ends the process, since the rest of the rebuild assumes a model
        ' occupies the start of Verts.
        Try
            If RadioButton1.Checked Then Read_obj(cfgfolder & "\ship1.obj")
            If RadioButton2.Checked Then Read_obj(cfgfolder & "\ship2.obj")
            If RadioButton3.Checked Then Read_obj(cfgfolder & "\ship3.obj")
        Catch ex As Exception
            TopMost = False
            MsgBox("The model cannot be loaded" & vbCrLf & vbCrLf & "Exiting Program")
            End
        End Try
        ' Center moves the model so its mean point sits at screencenter; Magnify then scales about
        ' that point.
        Center()

        ' Each model gets its own scale, scroll direction and push away from the camera along Z.
        If RadioButton1.Checked Then
            Magnify(0.07)
            Direction = False
            zshift = 400
        End If

        If RadioButton2.Checked Then
            Magnify(2)
            Direction = True
            zshift = 1200
        End If

        If RadioButton3.Checked Then
            Magnify(2.5)
            Direction = True
            zshift = 3000
        End If

        ' Inclusive bound: covers indices 0..loadedobjverts, which includes the unused slot 0 and
        ' the slot just past the last loaded vertex.
        For a As Integer = 0 To loadedobjverts
            Verts(a).Z += zshift
        Next

        Calc_centerpoint()
        ' shipcenter is captured before Make_Mesh appends the land, so it stays the ship's center.
        ' The light and the camera sway around it.
        shipcenter = modelcenter  ' make a temp centerpoint for fly by 

        ' Appended after the model, so terrain vertex and polygon indices start at the current
        ' vertcount and polycount.
        Make_Mesh()
        light_brightness = 50
        ' Fixed camera depth; Timer1_Tick only sways X and Y. Projection in Nu_rasterPoly divides
        ' by camera.Z minus each point's Z.
        camera.Y = -170
        camera.Z = -4950
        light.Z = 2
    End Sub

    ''' <summary>
    ''' Sizes the form, bitmap and pixel buffers to the display. With the span checkbox on and
    ''' several monitors, width is the sum of all screen widths and height the tallest screen. With
    ''' one monitor the checkbox is forced off and disabled.
    ''' </summary>
    Sub Nu_config()
        FormBorderStyle = FormBorderStyle.None
        BackColor = Color.Black
        Swidth = Screen.PrimaryScreen.Bounds.Width
        Sheight = Screen.PrimaryScreen.Bounds.Height

        If Screen.AllScreens.Count > 1 Then
            CheckBox2.Enabled = True
            If CheckBox2.Checked Then
                Swidth = 0
                Dim tallest As Integer = 0
                For count As Integer = 0 To Screen.AllScreens.Count - 1
                    Swidth += Screen.AllScreens(count).Bounds.Width
                    If Screen.AllScreens(count).Bounds.Height > tallest Then tallest = Screen.AllScreens(count).Bounds.Height
                Next
                Sheight = tallest
            End If
        Else
            CheckBox2.Checked = False
            CheckBox2.Enabled = False
        End If

        Me.Width = Swidth
        Me.Height = Sheight

        Panel1.Top = 0
        ' P_right keeps the settings panel on the right edge; the flip menu item toggles it.
        If P_right Then
            Panel1.Left = Swidth - Panel1.Width
        Else
            Panel1.Left = 0
        End If
        ' The PictureBox is detached from the old bitmap before disposing it, so it never shows a
        ' disposed image.
        If bmp IsNot Nothing Then picbox.Image = Nothing : bmp.Dispose()
        bmp = New Bitmap(Swidth, Sheight, PixelFormat.Format32bppRgb)
        Me.Left = 0
        Me.Top = 0
        rec.Width = Swidth
        rec.Height = Sheight
        ' Colourbuffer holds colours and Zbuffer holds depths, one entry per pixel at
        ' x + y * Swidth. They are reallocated here whenever the screen size changes.
        size_array = Swidth * Sheight
        Array.Resize(Colourbuffer, size_array)
        Array.Resize(Zbuffer, size_array)
        ' Half the screen size; used as the model's placement point and as the camera sway radius.
        screencenter.X = Swidth >> 1
        screencenter.Y = Sheight >> 1
        screencenter.Z = 0
        picbox.Top = 0
        picbox.Width = Swidth
        picbox.Height = Sheight
        picbox.Cursor = Cursors.Hand
        picbox.WaitOnLoad = False
        picbox.Parent = Me
        Me.Controls.Add(picbox)
        TopMost = True
        Panel1.BringToFront()
        BringToFront()
        ' Starting point for the mouse-move quit test.
        mpos = MousePosition
    End Sub

    ''' <summary>
    ''' Each registry read supplies a default used when the value is absent. The calls at the end
    ''' sync the colour sliders and checkbox text, then rebuild the scene once for the restored
    ''' model choice.
    ''' </summary>
    Private Sub Load_Defaults()

        P_right = CBool(settingskey.GetValue("flip", True))
        CheckBox2.Checked = CBool(settingskey.GetValue("span", False))
        CheckBox3.Checked = CBool(settingskey.GetValue("lgt", True))
        NumericUpDown1.Value = CDec(settingskey.GetValue("fps", 30))
        RadioButton1.Checked = CBool(settingskey.GetValue("md1", True))
        RadioButton2.Checked = CBool(settingskey.GetValue("md2", False))
        RadioButton3.Checked = CBool(settingskey.GetValue("md3", False))
        CheckBox10.Checked = CBool(settingskey.GetValue("shade", True))
        TrackBar9.Value = CInt(settingskey.GetValue("shiny", 43))

        shipr = CInt(settingskey.GetValue("sr", 200))
        shipg = CInt(settingskey.GetValue("sg", 168))
        shipb = CInt(settingskey.GetValue("sb", 28))

        lightr = CInt(settingskey.GetValue("r", 96))
        lightg = CInt(settingskey.GetValue("g", 96))
        lightb = CInt(settingskey.GetValue("b", 96))

        TrackBar3.Value = lightr
        TrackBar4.Value = lightg
        TrackBar5.Value = lightb

        CheckBox1.Checked = CBool(settingskey.GetValue("chkbox", False))
        CheckBox1_CheckedChanged(Me, Nothing)
        If CheckBox10.Checked Then
            CheckBox10.Text = "Shading + Light"
        Else
            CheckBox10.Text = "Light only"
        End If
        RadioButton1_CheckedChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the terrain: one vertex per grid point and two triangles per cell, with a fresh noise
    ''' seed so each rebuild gives a different landscape. Vertices are stored at x + y*gsizeX, so
    ''' polygon indices just add vertcount to that slot number.
    ''' </summary>
    Sub Make_Mesh()
        SimplexNoise.Noise.Seed = rng.Next(9999)
        Dim nextx As Integer = 0
        Dim tempverts(gsizeX * gsizeY) As Vector3
        Dim temppolys(gsizeX * gsizeY * 2) As Poly
        Dim tcount As Integer = 0
        Dim pcount As Integer = 0
        For y As Integer = 1 To gsizeY - 1
            For x As Integer = 1 To gsizeX
                nextx = x + 1
                tempverts(x + (y * gsizeX)) = New Vector3(x * gstep, 0, -1000 + y * gstep)
                tcount += 1
                ' x stops at gsizeX-2, so the last two columns get vertices but no triangles. The
                ' y test always holds because y never exceeds gsizeY-1.
                If x < gsizeX - 1 And y < gsizeY Then

                    ' Two triangles split the cell whose corners are (x,y), (x+1,y), (x,y+1) and
                    ' (x+1,y+1).
                    temppolys(pcount).vert1 = x + y * gsizeX + vertcount
                    temppolys(pcount).vert2 = nextx + y * gsizeX + vertcount
                    temppolys(pcount).vert3 = x + y * gsizeX + gsizeX + vertcount
                    pcount += 1

                    temppolys(pcount).vert1 = nextx + (y * gsizeX + gsizeX) + vertcount
                    temppolys(pcount).vert2 = x + y * gsizeX + gsizeX + vertcount
                    temppolys(pcount).vert3 = nextx + y * gsizeX + vertcount
                    pcount += 1
                End If
            Next
        Next
        ' Centres the grid on X=0 and pulls it toward the camera. Example: 90*750 = 67500, shifted
        ' right by 1 gives 33750, so X runs from about -33000 to +33750.
        For x As Integer = 0 To tcount
            tempverts(x).X -= (CLng(gsizeX * gstep) >> 1)
            tempverts(x).Z -= 2000
        Next
        ' Copies the whole temp arrays, unused slots included, but the counters advance only by
        ' the entries actually made.
        Array.Copy(tempverts, 0, Verts, vertcount, tempverts.Length)
        Array.Copy(temppolys, 0, polys, polycount, temppolys.Length)
        vertcount += tcount
        polycount += pcount
    End Sub

    ''' <summary>
    ''' One animation frame: moves the light and camera, rescrolls the terrain and redraws, then
    ''' reports the frame time.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If animate Then
            If CheckBox3.Checked Then
                ' The light orbits shipcenter on a radius of 11000, and light_angle steps 0.01 radians
                ' per tick.
                light.X = shipcenter.X + 11000 * Math.Sin(light_angle)
                light.Y = modelcenter.Z + 11000 * Math.Cos(light_angle)
                ' Keeps the light on the negative-Y side by flipping and doubling, so a computed
                ' 500 becomes -1000.
                If light.Y > -0.1 Then
                    light.Y *= -2
                End If
                If light_angle >= 360 Then
                    light_angle = 0
                Else light_angle += 0.01
                End If
            Else
                ' With the orbit off, the light sits above screen centre and recedes 100 units in
                ' Z per tick.
                light.X = screencenter.X
                light.Y = -Sheight
                light.Z -= 100
            End If

            ' The camera swings around the ship's centre by half the screen size on each axis.
            ' Example: at cam_angle 0, sway_x = shipcenter.X and sway_y = shipcenter.Y +
            ' Sheight/2.
            Dim sway_x% = shipcenter.X + (screencenter.X * Math.Sin(cam_angle))
            Dim sway_y% = shipcenter.Y + (screencenter.Y * Math.Cos(cam_angle))
            camera.X = sway_x
            camera.Y = -(180 + (10 + sway_y * 0.16))
            draw_timer.Start()
            If cam_angle < 0 Then
                cam_angle = 360
            Else cam_angle -= 0.01
            End If

            ' Scrolling the noise sample by one row per tick makes the fixed terrain vertices look
            ' like moving ground; Direction picks the way it flows for each model.
            If Direction Then
                Soffy -= 1
            Else
                Soffy += 1
            End If

            ' Covers terrain vertices only, skipping the first grid row after the model and the
            ' last four rows. x and y come from the absolute index, so they include the model's
            ' offset. Height is 480 plus a coarse noise layer weighted by 12 plus a fine layer.
            Parallel.For(loadedobjverts + gsizeX, vertcount - (gsizeX * 4), Sub(vc As Integer)
                                                                                Dim x As Integer = vc Mod gsizeX
                                                                                Dim y As Integer = vc \ gsizeX
                                                                                Verts(vc).Y = 480 + (SimplexNoise.Noise.CalcPixel2D(x + Soffx, y + Soffy, 0.029) * 12)
                                                                                Verts(vc).Y += SimplexNoise.Noise.CalcPixel2D(x + Soffx, y + Soffy, 0.19)
                                                                                Vector3.Multiply(Verts(vc), 1.8)
                                                                            End Sub)
            Makebmp()
            draw_timer.Stop()
            ' Frame rate comes from the rounded elapsed time, e.g. 25.4 ms gives CLng 25 and 1000
            ' \ 25 = 40 fps.
            Label3.Text = (draw_timer.Elapsed.TotalMilliseconds.ToString("f2") & " ms (" & 1000 \ CLng(draw_timer.Elapsed.TotalMilliseconds) & " fps)")
            draw_timer.Reset()
        End If
    End Sub


    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        animate = Not animate
    End Sub

    ''' <summary>
    ''' Resets every pixel to a fixed fill colour and a fixed far depth. DrawX writes a pixel only
    ''' where the new depth is smaller than the stored one.
    ''' </summary>
    Private Sub Clear_array()
        Parallel.For(0, Colourbuffer.Length, Sub(z As Integer)
                                                 Colourbuffer(z) = -15034940
                                                 Zbuffer(z) = 1862270976
                                             End Sub)
    End Sub

    ''' <summary>
    ''' Processes triangles 0 to polycount-gsizeX*4-1 in parallel, matching the terrain rows
    ''' Timer1_Tick leaves unanimated. For each, it computes a normal, picks ship or land colour,
    ''' projects, culls, shades and splits the triangle for the flat rasterisers.
    ''' </summary>
    Private Sub Nu_rasterPoly()
        ' Slider value scaled to a shininess threshold for Lighting, e.g. 43 gives 0.344; 88 would
        ' give 0.704 and is capped at 0.7.
        diffmult = TrackBar9.Value * 0.008
        If diffmult > 0.7 Then diffmult = 0.7

        Parallel.For(0, polycount - (gsizeX * 4), Sub(p As Integer)
                                                      Dim r As Integer
                                                      Dim g As Integer
                                                      Dim b As Integer
                                                      Dim colour As Integer = 0
                                                      Dim points(3) As Vector3
                                                      points(0) = Verts(polys(p).vert1)
                                                      points(1) = Verts(polys(p).vert2)
                                                      points(2) = Verts(polys(p).vert3)
                                                      polys(p).Draw_poly = True

                                                      Dim vector1 As Vector3 = Vector3.Subtract(points(1), points(0))  ' Creating Two vectors
                                                      Dim vector2 As Vector3 = Vector3.Subtract(points(2), points(0))

                                                      normals(p) = Vector3.Cross(vector1, vector2) 'Creating the Normalized Normal
                                                      normals(p) = Vector3.Normalize(normals(p))
                                                      Dim temp_vec As Vector3
                                                      ' Triangles below loadedobjpolys belong to the model
                                                      ' and use the ship colour; the rest are terrain.
                                                      If p < loadedobjpolys Then
                                                          r = shipr
                                                          g = shipg
                                                          b = shipb

                                                          temp_vec = normals(p)
                                                          temp_vec.Z -= camera.Z
                                                          ' For model triangles, the normal is compared with
                                                          ' itself offset along Z by the camera depth; a
                                                          ' positive dot swaps the first two points, reversing
                                                          ' their winding.
                                                          If Vector3.Dot(temp_vec, normals(p)) > 0 Then
                                                              temp_vec = points(0)
                                                              points(0) = points(1)
                                                              points(1) = temp_vec
                                                          End If
                                                      Else
                                                          r = 32 + lightr
                                                          g = 32 + lightg
                                                          b = 32 + lightb
                                                      End If

                                                      For x As Integer = 0 To 2
                                                          ' Perspective about the camera: x' = camera.Z*(x -
                                                          ' camera.X)/(camera.Z - z) + camera.X. With camera.Z
                                                          ' = -4950, a point 100 right of the camera at z=0
                                                          ' stays 100 right, and at z=4950 it moves to 50. Z
                                                          ' is left as world depth for the depth buffer.
                                                          points(x).X = camera.Z * (points(x).X - camera.X)
                                                          points(x).X /= camera.Z - points(x).Z
                                                          points(x).X += camera.X
                                                          points(x).Y = camera.Z * (points(x).Y - camera.Y)
                                                          points(x).Y /= camera.Z - points(x).Z
                                                          points(x).Y += camera.Y
                                                          ' Whole-number rows make the flat-edge equality
                                                          ' tests and scanline loops line up.
                                                          points(x).Y = CInt(points(x).Y)  ' rounds to int

                                                          ' Near clip: any corner closer than 1500 units in
                                                          ' front of the camera drops the whole triangle.
                                                          If points(x).Z < camera.Z + 1500 Then
                                                              polys(p).Draw_poly = False
                                                          End If
                                                      Next x

                                                      ' Three compare-and-swaps sort the corners by screen
                                                      ' Y, so points(0) is the top and points(2) the
                                                      ' bottom.
                                                      If points(2).Y < points(0).Y Then
                                                          temp_vec = points(0)
                                                          points(0) = points(2)
                                                          points(2) = temp_vec
                                                      End If
                                                      If points(2).Y < points(1).Y Then
                                                          temp_vec = points(1)
                                                          points(1) = points(2)
                                                          points(2) = temp_vec
                                                      End If
                                                      If points(1).Y < points(0).Y Then
                                                          temp_vec = points(1)
                                                          points(1) = points(0)
                                                          points(0) = temp_vec
                                                      End If

                                                      ' Drops triangles entirely above or below the
                                                      ' screen, or entirely off its left or right side.
                                                      If points(2).Y < 0 OrElse points(0).Y > Sheight Then polys(p).Draw_poly = False
                                                      If points(0).X > Swidth AndAlso points(1).X > Swidth AndAlso points(2).X > Swidth Then polys(p).Draw_poly = False
                                                      If points(0).X < 0 AndAlso points(1).X < 0 AndAlso points(2).X < 0 Then polys(p).Draw_poly = False

                                                      If polys(p).Draw_poly Then
                                                          If CheckBox10.Checked Then
                                                              ' Shading mode tints by distance of the top corner
                                                              ' from the model centre, packed as ARGB before
                                                              ' Lighting adjusts it.
                                                              Dim r1 As Integer = CInt(Math.Abs((modelcenter.Z * 0.051) - points(0).X) * 0.01138)
                                                              Dim g1 As Integer = CInt(Math.Abs(modelcenter.X - points(0).Z) * 0.003159)
                                                              Dim b1 As Integer = CInt(Math.Abs(modelcenter.Y - points(0).Z) * 0.00361)
                                                              colour = AlphaMask + (r1 << 16) + (g1 << 8) + b1
                                                          End If
                                                          Lighting(normals(p), colour, r, g, b)
                                                          If points(1).Y = points(2).Y Then
                                                              Flatbottom(points(0), points(1), points(2), colour, p)
                                                          ElseIf points(0).Y = points(1).Y Then
                                                              Flattop(points(0), points(1), points(2), colour, p)
                                                          Else
                                                              ' points(3).Y first holds the fraction of the way
                                                              ' down the long edge at the middle corner's row,
                                                              ' then points(3) becomes that point. Example: rows
                                                              ' 10, 30, 50 give 0.5, the midpoint of the long
                                                              ' edge, splitting the triangle into a flat-bottom
                                                              ' top half and a flat-top bottom half.
                                                              points(3).Y = (points(1).Y - points(0).Y) / (points(2).Y - points(0).Y)
                                                              points(3) = points(0) + (points(2) - points(0)) * points(3).Y
                                                              Flatbottom(points(0), points(1), points(3), colour, p)
                                                              Flattop(points(1), points(3), points(2), colour, p)
                                                          End If
                                                      End If
                                                  End Sub)

    End Sub

    ''' <summary>
    ''' Walks rows from the top corner to the flat bottom edge, interpolating both side edges with
    ''' Vector3.Lerp and handing each row to DrawX.
    ''' </summary>
    Private Sub Flatbottom(vec0 As Vector3, vec1 As Vector3, vec2 As Vector3, colour As Integer, f As Integer)
        Dim leftside As Vector3
        Dim rightside As Vector3
        For yy As Integer = CInt(vec0.Y) To CInt(vec2.Y)
            leftside = Vector3.Lerp(vec1, vec0, (yy - vec2.Y) / (vec0.Y - vec1.Y))
            rightside = Vector3.Lerp(vec2, vec0, (yy - vec2.Y) / (vec0.Y - vec2.Y))
            DrawX(leftside, rightside, colour, f)
        Next yy
    End Sub

    ''' <summary>
    ''' Walks rows from the flat top edge down to one row above the bottom corner, so the shared
    ''' middle row drawn by Flatbottom is not drawn twice.
    ''' </summary>
    Private Sub Flattop(vec0 As Vector3, vec1 As Vector3, vec2 As Vector3, colour As Integer, f As Integer)
        Dim leftside As Vector3
        Dim rightside As Vector3
        For yy As Integer = CInt(vec0.Y) To CInt(vec2.Y - 1)
            leftside = Vector3.Lerp(vec1, vec2, (yy - vec2.Y) / (vec1.Y - vec2.Y))
            rightside = Vector3.Lerp(vec0, vec2, (yy - vec2.Y) / (vec0.Y - vec2.Y))
            DrawX(leftside, rightside, colour, f)
        Next yy
    End Sub

    ''' <summary>
    ''' Fills one row from the left end to the right end with depth test and depth interpolation.
    ''' The row comes from l2.Y, and pixels start one past the left end.
    ''' </summary>
    Private Sub DrawX(l1 As Vector3, l2 As Vector3, colour As Integer, f As Integer)
        Dim Zinc, currentZ As Double
        Dim pos As Integer
        ' Ends are rounded and swapped so l1 is the left one.
        l1.X = CInt(l1.X)
        l2.X = CInt(l2.X)
        If l2.X < l1.X Then
            Dim v As Vector3 = l1 : l1 = l2 : l2 = v
        End If
        ' Depth change per pixel, e.g. ends at X 10 and 14 with Z 100 and 140 give Zinc = 10. When
        ' both ends round to the same X the loop below is empty.
        Zinc = (l1.Z - l2.Z) / (l1.X - l2.X)
        currentZ = l1.Z
        For x As Integer = CInt(l1.X + 1) To CInt(l2.X)
            ' Horizontal clip to the screen; the index range check then rejects rows above or
            ' below it.
            If x >= 0 AndAlso x < Swidth Then
                pos = CInt(x + (l2.Y * Swidth))
                If pos < size_array AndAlso pos >= 0 Then
                    If currentZ < Zbuffer(pos) Then
                        Colourbuffer(pos) = colour
                        Zbuffer(pos) = CInt(currentZ)
                    End If
                End If
            End If
            currentZ += Zinc
        Next x
    End Sub

    ''' <summary>
    ''' Blinn-style highlight: the half vector between light and normal is dotted with the normal.
    ''' Above the shininess threshold the result is boosted by (1+diffmult)*1.08. Each channel
    ''' becomes base - light_brightness + angle*light channel, clamped to 0..255.
    ''' </summary>
    Private Sub Lighting(norm As Vector3, ByRef colour As Integer, lr As Integer, lg As Integer, lb As Integer)
        Dim r, g, b As Integer
        If CheckBox10.Checked Then
            r = (colour And RedMask) >> 16
            g = (colour And greenMask) >> 8
            b = (colour And blueMask)
        Else
            r = (Obj_base_colour And RedMask) >> 16
            g = (Obj_base_colour And greenMask) >> 8
            b = (Obj_base_colour And blueMask)
        End If
        Dim halfVector As Vector3 = Vector3.Add(light, norm)
        halfVector = Vector3.Normalize(halfVector)

        Dim angle As Double = Vector3.Dot(norm, halfVector)
        ' Example: angle 0.9 with diffmult 0.344 gives 1.2096, then 1.3064. A red base of 20 with
        ' lr 128 gives 20 - 50 + 167.2, stored as 167.
        If angle > diffmult Then
            angle *= 1 + diffmult
            angle += angle * 0.08
        End If
        r = CInt(r - light_brightness + angle * lr)
        g = CInt(g - light_brightness + angle * lg)
        b = CInt(b - light_brightness + angle * lb)
        r = Math.Max(0, Math.Min(blueMask, r))
        g = Math.Max(0, Math.Min(blueMask, g))
        b = Math.Max(0, Math.Min(blueMask, b))
        colour = AlphaMask + (r << 16) + (g << 8) + b
    End Sub

    ''' <summary>
    ''' Needs at least three triangles. Clears the buffers, rasterises, then copies the colour
    ''' buffer into the bitmap in one block.
    ''' </summary>
    Private Sub Makebmp()
        If polycount > 2 Then
            Clear_array()
            Nu_rasterPoly()
            Dim bmData As BitmapData = bmp.LockBits(rec, ImageLockMode.WriteOnly, bmp.PixelFormat)
            Dim pNative As IntPtr = bmData.Scan0
            ' This copies size_array Integers straight into the locked bits. Format32bppRgb uses 4
            ' bytes per pixel with no row padding, so Colourbuffer must stay exactly
            ' Swidth * Sheight long and match rec. Nu_config resizes all three together.
            Marshal.Copy(Colourbuffer, 0, pNative, size_array)
            bmp.UnlockBits(bmData)
            picbox.Image = bmp
        End If
    End Sub

    ''' <summary>
    ''' Scales each vertex from index 1 up to vertcount-1 about modelcenter, so the centre stays
    ''' put. It is meant to run after Center has updated modelcenter.
    ''' </summary>
    Private Sub Magnify(zoom As Single)
        Parallel.For(1, vertcount, Sub(q As Integer)
                                       Verts(q) = Vector3.Subtract(Verts(q), modelcenter)
                                       Verts(q) = Vector3.Multiply(Verts(q), zoom)
                                       Verts(q) = Vector3.Add(Verts(q), modelcenter)
                                   End Sub)

    End Sub

    ''' <summary>
    ''' Each pass maps every vertex v to screencenter - (v - centre), a point reflection that moves
    ''' the centre onto screencenter. Two passes cancel the mirroring and leave only the move.
    ''' Example: centre X 10, screencenter X 960, vertex X 12 gives 958, then 962.
    ''' </summary>
    Private Sub Center()
        Dim v As Vector3
        For pass As Integer = 0 To 1
            Calc_centerpoint()
            For x As Integer = 1 To vertcount
                v = Vector3.Subtract(Verts(x), modelcenter)
                Verts(x) = Vector3.Subtract(screencenter, v)
            Next
        Next pass
        Calc_centerpoint()
    End Sub

    ''' <summary>
    ''' Mean of indices 1..vertcount, inclusive, matching the range Center moves.
    ''' </summary>
    Private Sub Calc_centerpoint()
        modelcenter.X = 0
        modelcenter.Y = 0
        modelcenter.Z = 0
        For x As Integer = 1 To vertcount
            modelcenter = Vector3.Add(modelcenter, Verts(x))
        Next
        modelcenter = Vector3.Divide(modelcenter, vertcount)
    End Sub

    ''' <summary>
    ''' Minimal OBJ reader. "v" lines fill Verts from index 1, and "f" lines take only the vertex
    ''' index of each corner, splitting a four-corner face into (1,2,3) and (1,3,4). Other lines are
    ''' ignored. On success it sets the model counters; vertcount ends one past the last vertex
    ''' index.
    ''' </summary>
    Private Sub Read_obj(fn As String)
        Dim sr As New StreamReader(fn)
        Dim read_buffer As String
        Dim firstletters As String
        Dim verts_loaded As Integer = 1
        Dim pc As Integer = 0
        Dim floats(3) As Single
        While sr.EndOfStream = False

            read_buffer = sr.ReadLine
            ' A single pass, so a run of four spaces becomes two. "v//n" corners become "v/n" so
            ' the slash search below finds the vertex index.
            read_buffer = read_buffer.Replace("  ", " ")   ' get rid of extra spaces and slashes
            read_buffer = read_buffer.Replace("//", "/")
            firstletters = Mid(read_buffer, 1, 2) '  find the first two letters in the string
            Select Case firstletters
                Case "v "
                    ' Two fields are cut at spaces and the third is the rest of the line. Example:
                    ' "v 1.5 2 -3" reads 1.5 from columns 3-5, 2 from column 7 and -3 from column
                    ' 9 on.
                    Dim a As Integer = 3     ' put ptr just past  'v '
                    Dim b As Integer
                    For count As Integer = 0 To 1
                        b = InStr(a, read_buffer, " ")
                        If b > 0 Then
                            floats(count) = CSng(Val(Mid(read_buffer, a, b - a)))
                        End If
                        a = b + 1
                    Next
                    floats(2) = CSng(Val(Mid(read_buffer, a)))
                    Verts(verts_loaded).X = floats(0)
                    Verts(verts_loaded).Y = floats(1)
                    Verts(verts_loaded).Z = floats(2)
                    verts_loaded += 1
                    If verts_loaded = MAX Then MessageBox.Show("Maximum Vertex limit Reached" & vbCrLf & verts_loaded & vbCrLf & "Import canceled") : Exit Sub
                Case "f "
                    Dim a As Integer = 3 ' put ptr just past  'f '
                    Dim b As Integer = 0
                    Dim c As Integer = 0
                    c = InStr(a, read_buffer, "/")
                    ' Without slashes each field runs to the next space. With slashes, below, each
                    ' field stops at its first slash, so "f 1/1 2/2 3/3" yields 1, 2 and 3.
                    If c = 0 Then
                        For count As Integer = 0 To 3
                            b = InStr(a, read_buffer, " ")
                            If b > 0 Then
                                floats(count) = Val(Mid(read_buffer, a, b - a))
                            Else
                                floats(count) = Val(Mid(read_buffer, a))
                            End If
                            a = b + 1
                        Next
                        ' A fourth value of zero means the face had three corners.
                        If floats(3) = 0 Then
                            polys(pc).vert1 = CInt(floats(0))
                            polys(pc).vert2 = CInt(floats(1))
                            polys(pc).vert3 = CInt(floats(2))
                            polys(pc).Draw_poly = True
                        Else
                            polys(pc).vert1 = CInt(floats(0))
                            polys(pc).vert2 = CInt(floats(1))
                            polys(pc).vert3 = CInt(floats(2))
                            pc += 1
                            polys(pc).vert1 = CInt(floats(0))
                            polys(pc).vert2 = CInt(floats(2))
                            polys(pc).vert3 = CInt(floats(3))
                        End If
                    Else
                        For count As Integer = 0 To 3
                            b = InStr(a, read_buffer, " ")
                            c = InStr(a, read_buffer, "/")
                            If b > 0 Then
                                floats(count) = Val(Mid(read_buffer, a, c - a))
                            Else
                                floats(count) = CSng(Val(Mid(read_buffer, a)))
                            End If
                            a = b + 1
                        Next
                        If floats(3) = 0 Then
                            polys(pc).vert1 = CInt(floats(0))
                            polys(pc).vert2 = CInt(floats(1))
                            polys(pc).vert3 = CInt(floats(2))
                        Else
                            polys(pc).vert1 = CInt(floats(0))
                            polys(pc).vert2 = CInt(floats(1))
                            polys(pc).vert3 = CInt(floats(2))
                            pc += 1
                            polys(pc).vert1 = CInt(floats(0))
                            polys(pc).vert2 = CInt(floats(2))
                            polys(pc).vert3 = CInt(floats(3))
                        End If
                    End If
                    pc += 1
                    If pc = MAX Then MessageBox.Show("Maximum Polygon limit Reached" & vbCrLf & vbCrLf & "Import canceled") : Exit Sub
            End Select
        End While
        sr.Close()
        sr.Dispose()
        polycount = pc
        vertcount = verts_loaded
        loadedobjverts = verts_loaded
        loadedobjpolys = pc
    End Sub

    ''' <summary>
    ''' Moves the settings panel to the other screen edge and records the side so Nu_config keeps it
    ''' there.
    ''' </summary>
    Private Sub FlipToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles FlipToolStripMenuItem1.Click
        If P_right Then
            Panel1.Left = 0
        Else
            Panel1.Left = picbox.Width - Panel1.Width
        End If
        P_right = Not P_right       'toggle
    End Sub

    ''' <summary>
    ''' Used by every quit path. Frees the bitmap, then closes and ends the process.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        bmp.Dispose()
        GC.Collect()
        Me.Close()
        End
    End Sub

    Private Sub OpenAModelToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Array.Clear(Verts, 0, Verts.Length)
        Nu_config()
        Choose(0)
    End Sub

    ''' <summary>
    ''' Writes the same values Load_Defaults reads back; slider colours are saved from the stored
    ''' ship and land values, not from the sliders.
    ''' </summary>
    Private Sub SaveSettingsAsDefaultToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveSettingsAsDefaultToolStripMenuItem.Click
        settingskey.SetValue("flip", P_right)
        settingskey.SetValue("span", CheckBox2.Checked)
        settingskey.SetValue("lgt", CheckBox3.Checked)
        settingskey.SetValue("fps", NumericUpDown1.Value)
        settingskey.SetValue("md1", RadioButton1.Checked)
        settingskey.SetValue("md2", RadioButton2.Checked)
        settingskey.SetValue("md3", RadioButton3.Checked)
        settingskey.SetValue("shade", CheckBox10.Checked)
        settingskey.SetValue("shiny", TrackBar9.Value)

        settingskey.SetValue("r", lightr)
        settingskey.SetValue("g", lightg)
        settingskey.SetValue("b", lightb)

        settingskey.SetValue("sr", shipr)
        settingskey.SetValue("sg", shipg)
        settingskey.SetValue("sb", shipb)

        settingskey.SetValue("chkbox", CheckBox1.Checked)
        MessageBox.Show("The current program settings have been saved as the new default setup")
    End Sub

    Private Sub ClearDefaultSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearDefaultSettingsToolStripMenuItem.Click
        ' The False argument means no error if the key is already gone.
        Registry.CurrentUser.DeleteSubKey("Software\LFlyer", False)
        MessageBox.Show("Custom defaults removed. Restart the Screensaver to see the changes.")
    End Sub

    Private Sub CheckBox1_Click(sender As Object, e As EventArgs)
        Makebmp()
    End Sub

    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        Makebmp()
    End Sub

    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged
        If CheckBox10.Checked Then
            CheckBox10.Text = "Shading + light"
        Else
            CheckBox10.Text = "Light only"
        End If
        Makebmp()
    End Sub

    ''' <summary>
    ''' CheckBox1 picks whether the three sliders edit the ship colour or the land light colour.
    ''' </summary>
    Private Sub TrackBar3_Scroll(sender As Object, e As EventArgs) Handles TrackBar3.Scroll
        If CheckBox1.Checked Then
            shipr = TrackBar3.Value
        Else
            lightr = TrackBar3.Value
        End If
        Makebmp()
    End Sub

    Private Sub TrackBar4_Scroll(sender As Object, e As EventArgs) Handles TrackBar4.Scroll
        If CheckBox1.Checked Then
            shipg = TrackBar4.Value
        Else
            lightg = TrackBar4.Value
        End If
        If Not animate Then Makebmp()  ' for some reason the picbox autorefreshes when using the g val so only remake the bmp when the prg is not set to animate
    End Sub

    Private Sub TrackBar5_Scroll(sender As Object, e As EventArgs) Handles TrackBar5.Scroll
        If CheckBox1.Checked Then
            shipb = TrackBar5.Value
        Else
            lightb = TrackBar5.Value
        End If
        Makebmp()
    End Sub

    ''' <summary>
    ''' Shared by all three model buttons. Ticks are paused across the full scene rebuild.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        Timer1.Stop()
        CheckBox2_Click(Me, e)
        Timer1.Start()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        Timer1.Stop()
        ' Timer interval from frames per second, e.g. 30 gives 1000/30 = 33.33, rounded to 33 ms.
        Timer1.Interval = CInt(Decimal.Divide(1000, NumericUpDown1.Value))
        Timer1.Start()
    End Sub

    Private Sub TrackBar9_Scroll(sender As Object, e As EventArgs) Handles TrackBar9.Scroll
        Makebmp()
    End Sub

    ''' <summary>
    ''' Loads the sliders from whichever colour set they now edit.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            CheckBox1.Text = "Ship lighting"
            TrackBar3.Value = shipr
            TrackBar4.Value = shipg
            TrackBar5.Value = shipb
        Else
            CheckBox1.Text = "Land lighting"
            TrackBar3.Value = lightr
            TrackBar4.Value = lightg
            TrackBar5.Value = lightb
        End If
    End Sub

    ''' <summary>
    ''' Only in screensaver mode: a jump of more than 20 pixels on either axis since the last event
    ''' quits; smaller moves just update the reference point.
    ''' </summary>
    Private Sub form1_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        If Not Panel1.Visible Then
            If Math.Abs(MousePosition.X - mpos.X) > 20 Or Math.Abs(MousePosition.Y - mpos.Y) > 20 Then ExitToolStripMenuItem_Click(Me, e) : Exit Sub
            mpos = MousePosition
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("LandFlyer By Sam Q." & vbCrLf &
               "Jan 2020." & vbCrLf & vbCrLf &
               "Using:" & vbCrLf &
               "My own .Net Software renderer. (work in progress)" & vbCrLf & vbCrLf &
               "A realtime landscape generator." & vbCrLf &
               "(insipered by Daniel Shiffman's coding train video)" & vbCrLf & vbCrLf &
               "A simplex noise generator found on Nu-get." & vbCrLf & vbCrLf &
               "Three free 3d models souced via the web.", MsgBoxStyle.Information, "About")
    End Sub

    ''' <summary>
    ''' Any key quits, in either mode.
    ''' </summary>
    Private Sub Form1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        Timer1.Stop()
        ExitToolStripMenuItem_Click(Me, e)
    End Sub

    ''' <summary>
    ''' A click quits only when the settings panel is hidden.
    ''' </summary>
    Private Sub Form1_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        If Not Panel1.Visible Then Timer1.Stop() : ExitToolStripMenuItem_Click(Me, e)
    End Sub
End Class
