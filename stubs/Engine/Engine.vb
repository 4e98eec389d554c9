' Stand-in for the 3D engine program that loads PlanetEditor.dll, which cannot be had here. It shows
' the viewport window, starts the editor and then does the engine's part every frame through the
' editor's accessors, printing on stdout what a real engine would draw or do. It renders nothing.
Module Engine
    ''' <summary>One sphere mesh of 24 segments and 16 rings, drawn for the planet and each moon.</summary>
    Private Const SpherePolygons As Integer = 2 * 24 * 16
    Private Const CameraStep As Single = 5

    ''' <summary>A value the engine reads with a getter and writes back with a setter.</summary>
    Private Class Field
        Public Key As String
        Public Read As Func(Of Object)
        Public Write As Action(Of String)
        Public Sub New(ByVal key As String, ByVal read As Func(Of Object), ByVal write As Action(Of String))
            Me.Key = key : Me.Read = read : Me.Write = write
        End Sub
    End Class

    ''' <summary>A texture: its change flag, its path, its loader and its file name in Temp.</summary>
    Private Class Texture
        Public Suffix As String
        Public IsMoon As Boolean
        Public Changed As Func(Of Integer)
        Public Clear As Action(Of Integer)
        Public Path As Func(Of UInt32, UInt32)
        Public Load As Action(Of Integer)
        Public Sub New(ByVal suffix As String, ByVal isMoon As Boolean, ByVal changed As Func(Of Integer), ByVal clear As Action(Of Integer), ByVal path As Func(Of UInt32, UInt32), ByVal load As Action(Of Integer))
            Me.Suffix = suffix : Me.IsMoon = isMoon : Me.Changed = changed : Me.Clear = clear : Me.Path = path : Me.Load = load
        End Sub
        ''' <summary>The name the editor gives the file in Temp, e.g. Planet_Ring.png or Moon2_Ring.png.</summary>
        Public Function TempName(ByVal moon As Integer) As String
            Return If(IsMoon, "Moon" & moon, "Planet") & Suffix
        End Function
    End Class

    Private ReadOnly PlanetFields() As Field = {
        New Field("Name", Function() Text(AddressOf Editor.GetPlanetName), Sub(v) Editor.SetPlanetName(v)),
        New Field("Size", Function() Editor.GetMainPlanetSize(), Sub(v) Editor.SetMainPlanetSize(CInt(v))),
        New Field("Gravity", Function() Editor.GetMainPlanetGravity(), Sub(v) Editor.SetMainPlanetGravity(CSng(v))),
        New Field("Rotation", Function() Editor.GetMainPlanetRotationSpeed(), Sub(v) Editor.SetMainPlanetRotationSpeed(CSng(v))),
        New Field("Atmosphere", Function() Editor.GetMainPlanetAtmosphereOn(), Sub(v) Editor.SetMainPlanetAtmosphereOn(CInt(v))),
        New Field("Ring", Function() Editor.GetMainPlanetRingOn(), Sub(v) Editor.SetMainPlanetRingOn(CInt(v)))}

    Private ReadOnly MoonFields() As Field = {
        New Field("Name", Function() Text(AddressOf Editor.GetMoonName), Sub(v) Editor.SetMoonName(v)),
        New Field("Size", Function() Editor.GetMoonSize(), Sub(v) Editor.SetMoonSize(CInt(v))),
        New Field("Gravity", Function() Editor.GetMoonGravity(), Sub(v) Editor.SetMoonGravity(CSng(v))),
        New Field("Start", Function() Editor.GetMoonStart(), Sub(v) Editor.SetMoonStart(CSng(v))),
        New Field("Speed", Function() Editor.GetMoonSpeed(), Sub(v) Editor.SetMoonSpeed(CSng(v))),
        New Field("RadiusX", Function() Editor.GetMoonRadiusX(), Sub(v) Editor.SetMoonRadiusX(CInt(v))),
        New Field("RadiusZ", Function() Editor.GetMoonRadiusZ(), Sub(v) Editor.SetMoonRadiusZ(CInt(v))),
        New Field("BaseX", Function() Editor.GetMoonBaseX(), Sub(v) Editor.SetMoonBaseX(CSng(v))),
        New Field("BaseY", Function() Editor.GetMoonBaseY(), Sub(v) Editor.SetMoonBaseY(CSng(v))),
        New Field("BaseZ", Function() Editor.GetMoonBaseZ(), Sub(v) Editor.SetMoonBaseZ(CSng(v))),
        New Field("Angle", Function() Editor.GetMoonAngle(), Sub(v) Editor.SetMoonAngle(CSng(v))),
        New Field("Elevation", Function() Editor.GetMoonMaxElevation(), Sub(v) Editor.SetMoonMaxElevation(CSng(v))),
        New Field("Rotation", Function() Editor.GetMoonRotationSpeed(), Sub(v) Editor.SetMoonRotationSpeed(CSng(v))),
        New Field("Atmosphere", Function() Editor.GetMoonAtmosphereOn(), Sub(v) Editor.SetMoonAtmosphereOn(CInt(v))),
        New Field("Ring", Function() Editor.GetMoonRingOn(), Sub(v) Editor.SetMoonRingOn(CInt(v)))}

    Private ReadOnly Textures() As Texture = {
        New Texture("_Texture.png", False, AddressOf Editor.GetChangeSurface, AddressOf Editor.SetChangeSurface, AddressOf Editor.GetMainPlanetTexture, AddressOf Editor.SetMainPlanetTexture),
        New Texture("_BumpMap.png", False, AddressOf Editor.GetChangeBump, AddressOf Editor.SetChangeBump, AddressOf Editor.GetMainPlanetBumpMap, AddressOf Editor.SetMainPlanetBumpMap),
        New Texture("_Atmosphere.png", False, AddressOf Editor.GetChangeAtmosphere, AddressOf Editor.SetChangeAtmosphere, AddressOf Editor.GetMainPlanetAtmosphere, AddressOf Editor.SetMainPlanetAtmosphere),
        New Texture("_Ring.png", False, AddressOf Editor.GetChangeRing, AddressOf Editor.SetChangeRing, AddressOf Editor.GetMainPlanetRing, AddressOf Editor.SetMainPlanetRing),
        New Texture("_Texture.png", True, AddressOf Editor.GetMoonChangeSurface, AddressOf Editor.SetMoonChangeSurface, AddressOf Editor.GetMoonTexture, AddressOf Editor.SetMoonTexture),
        New Texture("_BumpMap.png", True, AddressOf Editor.GetMoonChangeBump, AddressOf Editor.SetMoonChangeBump, AddressOf Editor.GetMoonBumpMap, AddressOf Editor.SetMoonBumpMap),
        New Texture("_Atmosphere.png", True, AddressOf Editor.GetChangeMoonAtmosphere, AddressOf Editor.SetChangeMoonAtmosphere, AddressOf Editor.GetMoonAtmosphere, AddressOf Editor.SetMoonAtmosphere),
        New Texture("_Ring.png", True, AddressOf Editor.GetMoonChangeRing, AddressOf Editor.SetMoonChangeRing, AddressOf Editor.GetMoonRing, AddressOf Editor.SetMoonRing)}

    Private WorkDir As String
    Private Viewport As Form
    ''' <summary>The engine string last handed out, passed back so that the editor frees it.</summary>
    Private LastString As UInt32
    Private LastPlanet, LastMoon As String
    Private LastPause As String = "Orbits running"
    Private Camera() As Single = {0, 0, -500}

    Sub Main(ByVal args() As String)
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        WorkDir = If(args.Length > 0, args(0), Environment.CurrentDirectory).TrimEnd("/"c, "\"c)
        Viewport = New Form With {.Text = "Planet Editor Viewport", .BackColor = Color.FromArgb(10, 10, 30),
                                  .FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Location = Point.Empty}
        Viewport.Show()
        Application.DoEvents()
        Editor.StartMenu(WorkDir)
        Dim editorWindow As Form = Application.OpenForms.Cast(Of Form)().First(Function(f) f IsNot Viewport)
        ' The docked viewport goes first, before closing the editor takes its window along.
        AddHandler editorWindow.FormClosing, Sub() Viewport.Dispose()
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim frames As Integer, nextSecond As Long = 1000
        Do
            Application.DoEvents()
            If editorWindow.IsDisposed Then Exit Do
            Frame()
            frames += 1
            If clock.ElapsedMilliseconds >= nextSecond Then
                Editor.SetScreenFPS(frames)
                Editor.SetPolyCount(SpherePolygons * (1 + Editor.GetPlanetMoonCount()))
                frames = 0
                nextSecond += 1000
            End If
            Threading.Thread.Sleep(15)
        Loop
    End Sub

    ''' <summary>Reads an engine string that a getter hands out.</summary>
    Private Function Text(ByVal getter As Func(Of UInt32, UInt32)) As String
        LastString = getter(LastString)
        Return Marshal.PtrToStringAnsi(New IntPtr(CLng(LastString)))
    End Function

    ''' <summary>Key=Value for each field, read through its getter.</summary>
    Private Function Pairs(ByVal fields() As Field, ByVal prefix As String) As IEnumerable(Of String)
        Return fields.Select(Function(f) prefix & f.Key & "=" & f.Read().ToString())
    End Function

    Private Sub Frame()
        Dim size As New Size(Editor.GetWindowWidth(), Editor.GetWindowHeight())
        ' Placed at 0,0 as well, since Mono keeps the viewport's old screen position once docked.
        If Viewport.Size <> size Then Viewport.Bounds = New Rectangle(Point.Empty, size)
        PrintChange(LastPlanet, "Planet: " & String.Join(" ", Pairs(PlanetFields, "")) & " Moons=" & Editor.GetPlanetMoonCount())
        If Editor.GetPlanetMoonCount() > 0 Then
            PrintChange(LastMoon, "Moon " & Editor.GetCurrentMoon() + 1 & ": " & String.Join(" ", Pairs(MoonFields, "")))
        End If
        For Each t As Texture In Textures
            If t.Changed() = 1 Then
                Console.WriteLine("Texture loaded: " & Text(t.Path))
                t.Clear(0)
            End If
        Next
        Dim moved() As Single = {Editor.GetCameraRight() - Editor.GetCameraLeft(), Editor.GetCameraUp() - Editor.GetCameraDown(),
                                 Editor.GetCameraZoomIn() - Editor.GetCameraZoomOut()}
        If moved.Any(Function(m) m <> 0) Then
            For i As Integer = 0 To 2
                Camera(i) += moved(i) * CameraStep
            Next
            Console.WriteLine("Camera: " & String.Join(", ", Camera))
        End If
        If Editor.GetOrbitReAlign() = 1 Then
            Console.WriteLine("Orbits realigned")
            Editor.SetOrbitReAlign(0)
        End If
        PrintChange(LastPause, If(Editor.GetOrbitPause() = 1, "Orbits paused", "Orbits running"))
        If Editor.GetNewFile() = 1 Then
            Editor.SetPlanetName("Earth")
            Editor.SetMainPlanetSize(200)
            Editor.SetMainPlanetGravity(1)
            Editor.SetMainPlanetRotationSpeed(1.0)
            Editor.SetMainPlanetAtmosphereOn(1)
            Editor.SetMainPlanetRingOn(0)
            Editor.SetPlanetMoonCount(0)
            Editor.SetNewFile(0)
        End If
        If Editor.GetSaveFile() = 1 Then
            Save(Text(AddressOf Editor.GetFileName))
            Editor.SetSaveFile(0)
        End If
        If Editor.GetOpenFile() = 1 Then
            Open(Text(AddressOf Editor.GetFileName))
            Editor.SetOpenFile(0)
        End If
    End Sub

    ''' <summary>Prints a line when it differs from the one that last stood in its place.</summary>
    Private Sub PrintChange(ByRef last As String, ByVal line As String)
        If line <> last Then Console.WriteLine(line)
        last = line
    End Sub

    ''' <summary>Body 0 is the planet, body n is moon n.</summary>
    Private Function BodyTextures(ByVal body As Integer) As IEnumerable(Of Texture)
        Return Textures.Where(Function(t) t.IsMoon = (body > 0))
    End Function

    ''' <summary>Readies the status bar for one step per body: the planet, then each moon.</summary>
    Private Sub Progress(ByVal text As String, ByVal bodies As Integer)
        Editor.SetStatusText(text)
        Editor.SetStatusProgress(0)
        Editor.SetStatusMax(bodies)
    End Sub

    ''' <summary>
    ''' Writes Key=Value lines, moon keys prefixed "MoonN.", and copies each texture the editor holds in
    ''' Temp beside the file as file.TempName, listed in a Texture line.
    ''' </summary>
    Private Sub Save(ByVal file As String)
        Dim moons As Integer = Editor.GetPlanetMoonCount()
        Dim current As Integer = Editor.GetCurrentMoon()
        Dim lines As New List(Of String)
        Progress("Saving " & file, moons + 1)
        lines.AddRange(Pairs(PlanetFields, ""))
        lines.Add("Moons=" & moons)
        For body As Integer = 0 To moons
            If body > 0 Then
                Editor.SetCurrentMoon(body - 1)
                lines.AddRange(Pairs(MoonFields, "Moon" & body & "."))
            End If
            For Each t As Texture In BodyTextures(body)
                Dim source As String = Text(t.Path)
                If source <> "" AndAlso IO.File.Exists(source) Then
                    IO.File.Copy(source, file & "." & t.TempName(body - 1), True)
                    lines.Add("Texture=" & t.TempName(body - 1))
                End If
            Next
            Editor.SetStatusProgress(body + 1)
        Next
        Editor.SetCurrentMoon(current)
        IO.File.WriteAllLines(file, lines)
        Editor.SetStatusText("Saved " & file)
    End Sub

    ''' <summary>
    ''' Reads a file that Save wrote and sets it back through the setters; a file that cannot be read
    ''' changes nothing.
    ''' </summary>
    Private Sub Open(ByVal file As String)
        Dim values As New Dictionary(Of String, String)
        Dim saved As New List(Of String)
        Dim moons As Integer
        Try
            For Each line As String In IO.File.ReadAllLines(file)
                Dim key As String = line.Split("="c)(0)
                If key = "Texture" Then saved.Add(line.Substring(8)) Else values(key) = line.Substring(key.Length + 1)
            Next
            moons = CInt(values("Moons"))
            Dim keys = PlanetFields.Select(Function(f) f.Key).Concat(Enumerable.Range(1, moons).SelectMany(Function(m) MoonFields.Select(Function(f) "Moon" & m & "." & f.Key)))
            For Each key As String In keys
                If Not key.EndsWith("Name") AndAlso Not Double.TryParse(values(key), Nothing) Then Throw New InvalidDataException(key & " is not a number")
            Next
            For Each name As String In saved
                If Not IO.File.Exists(file & "." & name) Then Throw New FileNotFoundException(name & " is missing")
            Next
        Catch ex As Exception
            Editor.SetStatusText("Cannot open " & file & ": " & ex.Message)
            Return
        End Try
        Progress("Opening " & file, moons + 1)
        For Each f As Field In PlanetFields
            f.Write(values(f.Key))
        Next
        Editor.SetPlanetMoonCount(moons)
        For body As Integer = 0 To moons
            If body > 0 Then
                Editor.SetCurrentMoon(body - 1)
                For Each f As Field In MoonFields
                    f.Write(values("Moon" & body & "." & f.Key))
                Next
            End If
            For Each t As Texture In BodyTextures(body)
                If saved.Contains(t.TempName(body - 1)) Then
                    IO.File.Copy(file & "." & t.TempName(body - 1), WorkDir & "\Temp\" & t.TempName(body - 1), True)
                    ' With 0 the editor records the texture's path as well, so a later Save takes it along.
                    t.Load(0)
                End If
            Next
            Editor.SetStatusProgress(body + 1)
        Next
        Editor.SetCurrentMoon(0)
        Editor.SetStatusText("Opened " & file)
    End Sub
End Module
