' Holds the process-wide state that the editor form and the exported accessors in Main share:
' camera and orbit-menu flags, file-menu request flags, the planet being edited with its moons,
' and the status bar. Main's Get/Set functions read and write these fields directly, so both sides
' see one copy. InitializeStatusBar builds a two-panel status bar and adds it to F1. Main's
' SetStatusText, SetStatusProgress and SetStatusMax later write to the same info panel and
' progress bar.
Imports System.Drawing.Imaging
Module Globals
    Friend x As Integer
    '--------------------------File Path-----------------------------
    Friend WorkingDir As String
    '----------------------Camera Variables---------------------------
    Friend CameraUp As Integer
    Friend CameraLeft As Integer
    Friend CameraRight As Integer
    Friend CameraDown As Integer
    Friend CameraIn As Integer
    Friend CameraOut As Integer
    '--------------------------Orbit Menu Variables-----------------------
    Friend ReAlign As Integer
    Friend Pause As Integer
    '---------------------------Planet Variables--------------------------
    Friend CurrentPlanet As PlanetData
    Friend PlanetDefault As New PlanetType("Earth", 200, 1, 0, True, 1.0)
    Friend MoonDefault As New MoonType("Titan", 10, 1, 0, True)
    ''' <summary>
    ''' Index into Moons and the per-moon texture arrays for every moon accessor in Main, starting
    ''' at the first moon.
    ''' </summary>
    Friend CurrentMoon As Integer = 0
    '--------------------------File Menu Options------------------------
    Friend FileName As String
    ''' <summary>
    ''' Integer request flags exchanged through Main's Get/Set pairs; Override is also written by
    ''' every image setter before it loads a file.
    ''' </summary>
    Friend OpenFile As Integer
    Friend SaveFile As Integer
    Friend NewFile As Integer
    Friend Override As Integer
    Friend F1 As New Form1
    '--------------------------Status Bar------------------------
    Friend StatusBar1 As New ProgressStatus
    Friend info As New System.Windows.Forms.StatusBarPanel
    Friend progress As New System.Windows.Forms.StatusBarPanel
    Friend format As System.Drawing.Imaging.ImageFormat
    Friend Sub InitializeStatusBar()
        info.Text = "Ready"
        info.Width = 100 'sizinggrip was on top of the panel without this line.
        progress.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring 'Panel width is adjusted to width of statusbar control after resize. last width given is ignored
        With StatusBar1
            .Panels.Add(info)
            .Panels.Add(progress)
            .ShowPanels = True
            .setProgressBar = 1
            .progressBar.Minimum = 0  '0% must  < or = your .progressbar.value
            .progressBar.Maximum = 100 '100% your .progressbar.value initial value set here.
        End With
        F1.Controls.Add(StatusBar1)
    End Sub
    Friend Structure PlanetData
        Dim MainPlanet As PlanetType
        Dim MainPlanetTexture As String
        Dim MainPlanetBumpMap As String
        Dim MainPlanetAtmosphereTexture As String
        Dim MainPlanetRingTexture As String
        Dim Moons() As MoonType
        Dim MoonTextures() As String
        Dim MoonBumpMaps() As String
        Dim MoonAtmosphereTextures() As String
        Dim MoonRingTextures() As String
        ''' <summary>
        ''' SetPlanetMoonCount keeps this equal to MainPlanet.MoonCount.
        ''' </summary>
        Dim MoonCount As Integer
        Dim ChangeSurface As Integer
        Dim ChangeAtmosphere As Integer
        Dim ChangeRing As Integer
        Dim ChangeBump As Integer
        Dim ChangeMoonSurface As Integer
        Dim ChangeMoonAtmosphere As Integer
        Dim ChangeMoonRing As Integer
        Dim ChangeMoonBump As Integer
    End Structure
End Module
