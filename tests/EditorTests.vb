''' <summary>
''' Starts the editor once, as the engine does, for every test of the class.
''' </summary>
Public Class EditorFixture
    Implements IDisposable
    ''' <summary>Holds the working folder and the "work\Temp" entries that the editor writes beside it.</summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "PlanetEditorTests" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Root carries a fresh GUID in its name, so each run of the fixture works in its own folder
    ''' under the system temp path, and leftovers from an earlier run are not picked up.
    ''' </summary>
    Public ReadOnly Dir As String = Path.Combine(Root, "work")

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' xUnit builds one fixture for all tests of a class that implements IClassFixture, so the
        ' editor is started once here and every test shares its state.
        Main.StartMenu(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes Dir and everything the editor wrote under Root.
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' The editor's jobs through Main, as the engine calls it, and through Form1, as the user works it.
''' </summary>
Public Class EditorTests
    Implements IClassFixture(Of EditorFixture)

    Private ReadOnly Dir As String

    ''' <summary>
    ''' xUnit builds a new instance of the test class for each test, so this constructor runs before
    ''' every test.
    ''' </summary>
    Public Sub New(ByVal fixture As EditorFixture)
        Dir = fixture.Dir
        ' Moons added by one test would otherwise stay in the shared editor, so each test starts
        ' from zero moons.
        Main.SetPlanetMoonCount(0)
        ' Entry 0 puts the main planet in the grid, which the casts of Grid to PlanetType depend
        ' on.
        F1.ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' CLng widens the unsigned address before it becomes an IntPtr, so addresses above 2^31 do not
    ''' turn negative.
    ''' </summary>
    Private Shared Function EngineString(ByVal address As UInt32) As String
        Return Marshal.PtrToStringAnsi(New IntPtr(CLng(address)))
    End Function

    ''' <summary>
    ''' The object the grid shows at the moment; tests cast it to PlanetType or MoonType, depending
    ''' on the entry chosen in the list.
    ''' </summary>
    Private Shared ReadOnly Property Grid() As Object
        Get
            Return F1.PropertyGrid1.SelectedObject
        End Get
    End Property

    <Fact> Public Sub StartShowsTheEditorWithTheMainPlanet()
        Assert.True(F1.Visible)
        Assert.True(Directory.Exists(Dir & "\Temp"))
        Assert.Equal("Earth", CType(Grid, PlanetType).PlanetName)
        ' The size the engine reads for its window is the size of PictureBox1.
        Assert.Equal(F1.PictureBox1.Width, Main.GetWindowWidth())
        Assert.Equal(F1.PictureBox1.Height, Main.GetWindowHeight())
    End Sub

    <Fact> Public Sub PlanetSizeAndSwitchesFollowTheirRules()
        ' A size below 1 becomes 1, whether it is set through the grid or, as next, through the
        ' engine setter.
        CType(Grid, PlanetType).PlanetSize = 0
        Assert.Equal(1, Main.GetMainPlanetSize())
        Main.SetMainPlanetSize(-5)
        Assert.Equal(1, Main.GetMainPlanetSize())
        Main.SetMainPlanetSize(300)
        Assert.Equal(300, CType(Grid, PlanetType).PlanetSize)
        ' Any value other than 0 turns a switch on and reads back as 1, as 7 and -1 show; only 0
        ' turns it off.
        Main.SetMainPlanetAtmosphereOn(7)
        Main.SetMainPlanetRingOn(-1)
        Assert.Equal(1, Main.GetMainPlanetAtmosphereOn())
        Assert.Equal(1, Main.GetMainPlanetRingOn())
        Main.SetMainPlanetAtmosphereOn(0)
        Main.SetMainPlanetRingOn(0)
        Assert.Equal(0, Main.GetMainPlanetAtmosphereOn())
        Assert.Equal(0, Main.GetMainPlanetRingOn())
    End Sub

    <Fact> Public Sub EngineStringsCarryTheText()
        Main.SetPlanetName("Earth")
        ' The first call passes 0, because no earlier address exists to hand back.
        Dim address As UInt32 = Main.GetPlanetName(0)
        Assert.Equal("Earth", EngineString(address))
        Main.SetPlanetName("Mars")
        ' The address from the previous call is passed in, and the returned address holds the new
        ' name.
        address = Main.GetPlanetName(address)
        Assert.Equal("Mars", EngineString(address))
        ' Another getter leaves the string that the engine still holds alone.
        Main.GetMainPlanetTexture(0)
        Assert.Equal("Mars", EngineString(address))
        Main.SetPlanetName("")
        ' An empty name still comes back as a readable empty string.
        Assert.Equal("", EngineString(Main.GetPlanetName(address)))
    End Sub

    <Fact> Public Sub PlanetTextureIsSavedForTheEngineAndLoadedBack()
        Dim file As String = Dir & "\Temp\Planet_Texture.png"
        ' Setting the image through the grid writes it as a PNG into Temp, makes the texture
        ' getter return that path and raises the change flag.
        CType(Grid, PlanetType).PlanetTexture = New Bitmap(4, 4)
        Assert.True(System.IO.File.Exists(file))
        Assert.Equal(file, EngineString(Main.GetMainPlanetTexture(0)))
        Assert.Equal(1, Main.GetChangeSurface())
        ' The flag is cleared here so that the final check shows whether the pushes raised it
        ' again.
        Main.SetChangeSurface(0)
        ' The engine writes its own image there and pushes it back.
        Dim pushed As New Bitmap(3, 3)
        pushed.Save(file, Imaging.ImageFormat.Png)
        ' A push with 1 reloads the model's image from the file, so a width of 3 proves the
        ' engine's image was read.
        Main.SetMainPlanetTexture(1)
        Assert.Equal(3, CurrentPlanet.MainPlanet.PlanetTexture.Width)
        ' Pushed again, the image it replaces is released.
        Dim first As Image = CurrentPlanet.MainPlanet.PlanetTexture
        Main.SetMainPlanetTexture(1)
        ' GDI+ throws ArgumentException when a property of a disposed Image is read, so this shows
        ' the earlier image was released.
        Assert.Throws(Of ArgumentException)(Function() first.Width)
        Assert.Equal(3, Image.FromFile(file).Width)
        ' Pushes from the engine leave the change flag at 0.
        Assert.Equal(0, Main.GetChangeSurface())
        Assert.Equal(0, Override)
    End Sub

    <Fact> Public Sub MoonCountKeepsEditedMoonsAndRebuildsTheList()
        Dim planet As PlanetType = CType(Grid, PlanetType)
        planet.MoonCount = 2
        CurrentPlanet.Moons(0).MoonName = "Luna"
        ' Growing the count through the grid keeps moons already edited, and the new moons get the
        ' default name Titan.
        planet.MoonCount = 4
        Assert.Equal("Luna", CurrentPlanet.Moons(0).MoonName)
        Assert.Equal("Titan", CurrentPlanet.Moons(3).MoonName)
        ' The list holds the main planet plus one entry per moon, labelled "Moon n" from 1.
        Assert.Equal(5, F1.ComboBox1.Items.Count)
        Assert.Equal("Moon 4", F1.ComboBox1.Items(4))
        Assert.Equal(4, Main.GetPlanetMoonCount())
        ' The count is capped at 100, the size of the arrays that Form1_Load allocates.
        planet.MoonCount = 150
        Assert.Equal(100, planet.MoonCount)
        ' Through the engine setter, Moons(0) comes back with the default name, so edited moons
        ' are not kept on this path, while the grid and the list still follow the new count.
        Main.SetPlanetMoonCount(3)
        Assert.Equal("Titan", CurrentPlanet.Moons(0).MoonName)
        Assert.Equal(3, Main.GetPlanetMoonCount())
        Assert.Equal(3, planet.MoonCount)
        Assert.Equal(4, F1.ComboBox1.Items.Count)
    End Sub

    <Fact> Public Sub ChoosingAMoonShowsItAndMakesItCurrent()
        Main.SetPlanetMoonCount(2)
        ' List entry 2 is Moons(1), because entry 0 is the main planet.
        F1.ComboBox1.SelectedIndex = 2
        Assert.Equal(1, Main.GetCurrentMoon())
        Assert.Same(CurrentPlanet.Moons(1), Grid)
        F1.ComboBox1.SelectedIndex = 0
        Assert.Same(CurrentPlanet.MainPlanet, Grid)
    End Sub

    <Fact> Public Sub MoonTextureIsSavedForTheCurrentMoon()
        Main.SetPlanetMoonCount(2)
        F1.ComboBox1.SelectedIndex = 2
        CType(Grid, MoonType).MoonRing = New Bitmap(4, 4)
        ' The file name uses the moon's index from 0, so the second moon writes Moon1_Ring.png.
        Dim file As String = Dir & "\Temp\Moon1_Ring.png"
        Assert.True(System.IO.File.Exists(file))
        Assert.Equal(file, CurrentPlanet.MoonRingTextures(1))
        ' The engine getter gives the ring path of the current moon, which is moon 1 after the
        ' choice above.
        Assert.Equal(file, EngineString(Main.GetMoonRing(0)))
        Assert.Equal(1, Main.GetMoonChangeRing())
        Main.SetMoonChangeRing(0)
    End Sub

    <Fact> Public Sub MoonValuesAreClamped()
        Main.SetPlanetMoonCount(1)
        Main.SetCurrentMoon(0)
        ' Start and Angle are both kept within 0 to 360, and the size has a minimum of 1.
        Main.SetMoonStart(400)
        Assert.Equal(360, Main.GetMoonStart())
        Main.SetMoonStart(-10)
        Assert.Equal(0, Main.GetMoonStart())
        Main.SetMoonAngle(361)
        Assert.Equal(360, Main.GetMoonAngle())
        Main.SetMoonAngle(-1)
        Assert.Equal(0, Main.GetMoonAngle())
        Main.SetMoonSize(0)
        Assert.Equal(1, Main.GetMoonSize())
    End Sub

    <Fact> Public Sub CameraButtonsRaiseTheirFlagWhileHeld()
        Dim buttons() As Button = {F1.UpButton, F1.DownButton, F1.LeftButton, F1.RightButton, F1.ZoomInButton, F1.ZoomOutButton}
        Dim flags() As Func(Of Integer) = {AddressOf Main.GetCameraUp, AddressOf Main.GetCameraDown, AddressOf Main.GetCameraLeft,
                                           AddressOf Main.GetCameraRight, AddressOf Main.GetCameraZoomIn, AddressOf Main.GetCameraZoomOut}
        ' The button's protected OnMouseDown and OnMouseUp are called through reflection, so that
        ' MouseDown and MouseUp fire as they would for a real press.
        Dim press As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim release As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        For i As Integer = 0 To buttons.Length - 1
            press.Invoke(buttons(i), New Object() {e})
            For j As Integer = 0 To buttons.Length - 1
                ' While one button is held, only its own flag reads 1.
                Assert.Equal(If(i = j, 1, 0), flags(j)())
            Next
            release.Invoke(buttons(i), New Object() {e})
            Assert.Equal(0, flags(i)())
        Next
    End Sub

    <Fact> Public Sub MenusRaiseTheEngineFlags()
        F1.ReAlignMenu.PerformClick()
        Assert.Equal(1, Main.GetOrbitReAlign())
        ' The flags are reset after each check, because the next tests share this editor.
        Main.SetOrbitReAlign(0)
        F1.NewMenu.PerformClick()
        Assert.Equal(1, Main.GetNewFile())
        Main.SetNewFile(0)
        F1.PauseMenu.PerformClick()
        Assert.Equal(1, Main.GetOrbitPause())
        ' Each click flips the check mark, and Pause follows it.
        F1.PauseMenu.PerformClick()
        Assert.Equal(0, Main.GetOrbitPause())
    End Sub

    <Fact> Public Sub ScreenInfoAndStatusBarShowWhatTheEngineSets()
        Main.SetScreenFPS(60)
        Main.SetPolyCount(1920)
        Assert.Equal("Screen FPS - 60", F1.Label1.Text)
        Assert.Equal("Polygon Count - 1920", F1.Label2.Text)
        Assert.Same(F1, StatusBar1.Parent)
        ' The maximum is set first, so that the progress value of 300 lies within 0 to 500.
        Main.SetStatusMax(500)
        Main.SetStatusProgress(300)
        Assert.Equal(300, StatusBar1.progressBar.Value)
        Main.SetStatusText("Saving")
        Assert.Equal("Saving", info.Text)
    End Sub
End Class
