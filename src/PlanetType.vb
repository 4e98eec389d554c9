' Holds one planet's editable settings, with attributes that set how each property is grouped and
' described in a property grid. Size and moon-count setters clamp their input. The moon-count
' setter also rebuilds F1.ComboBox1 and adds MoonType entries to CurrentPlanet.Moons. Each texture
' setter writes the image as a PNG under WorkingDir\Temp, stores that path on CurrentPlanet and
' sets a change flag to 1, unless the shared Override value is nonzero. Every texture assignment
' then resets Override to 0, so a nonzero Override skips only the next texture assignment.
Imports System.ComponentModel

Public Class PlanetType

    ''' <summary>
    ''' Writes the fields directly, so the MoonCount setter's combo box and Moons work does not run
    ''' here. The integer gravity is widened into a Single field, and the texture, ring and bump-map
    ''' fields keep their defaults.
    ''' </summary>
    Public Sub New(ByVal planet_name As String, ByVal planet_size As Integer, ByVal planet_gravity As Integer, ByVal moon_count As Integer, ByVal atmos As Boolean, ByVal rot_speed As Single)
        g_PlanetName = planet_name
        g_PlanetSize = planet_size
        g_PlanetGravity = planet_gravity
        g_MoonCount = moon_count
        g_Atmosphere = atmos
        g_PlanetRotation = rot_speed
    End Sub

    Private g_PlanetName As String = ""
    Private g_PlanetSize As Integer = 200
    Private g_PlanetGravity As Single = 0
    Private g_MoonCount As Integer = 0
    Private g_PlanetRotation As Single = 0
    Private g_Atmosphere As Boolean = True
    Private g_AtmosphereTexture As Image
    Private g_Ring As Boolean = False
    Private g_RingTexture As Image
    Private g_Texture As Image
    Private g_BumpMap As Image

    <Browsable(True), CategoryAttribute("Name"), DescriptionAttribute("The Planets Name")> Public Property PlanetName() As String
        Get
            Return g_PlanetName
        End Get
        Set(ByVal Value As String)
            g_PlanetName = Value
        End Set
    End Property

    <Browsable(True), CategoryAttribute("Settings"), DescriptionAttribute("The Planets Size.")> Public Property PlanetSize() As Integer
        Get
            Return g_PlanetSize
        End Get
        Set(ByVal Value As Integer)
            ' Any value below 1 is stored as 1, so 0 or -5 both give a size of 1.
            If Value < 1 Then Value = 1
            g_PlanetSize = Value
        End Set
    End Property

    <CategoryAttribute("Settings"), DescriptionAttribute("The Planets Gravity ( 1.0 for normal ).")> Public Property PlanetGravity() As Single
        Get
            Return g_PlanetGravity
        End Get
        Set(ByVal Value As Single)
            g_PlanetGravity = Value
        End Set
    End Property

    <CategoryAttribute("Moon Data"), DescriptionAttribute("The Planets Moon Count.")> Public Property MoonCount() As Integer
        Get
            Return g_MoonCount
        End Get
        Set(ByVal Value As Integer)
            ' Clamps to the range 0 to 100, so 150 becomes 100 and -3 becomes 0.
            If Value > 100 Then Value = 100
            If Value < 0 Then Value = 0
            ' The list is rebuilt from scratch: "Main Planet" at index 0, then "Moon 1" to "Moon
            ' n" at indexes 1 to n.
            F1.ComboBox1.Items.Clear()
            F1.ComboBox1.Items.Add("Main Planet")
            For x = 1 To Value
                F1.ComboBox1.Items.Add("Moon " + x.ToString)
                ' g_MoonCount still holds the old count here, so only slots past it get a fresh
                ' MoonType. Going from 2 to 4 creates Moons(2) and Moons(3) and keeps Moons(0) and
                ' Moons(1). Lowering the count leaves the higher slots in place.
                If x > g_MoonCount Then
                    CurrentPlanet.Moons(x - 1) = New MoonType("Titan", 10, 1, 0, False)
                End If
            Next
            F1.ComboBox1.SelectedIndex = 0
            CurrentPlanet.MoonCount = Value
            ' Assigned only after the loop, because the loop compares each index against the
            ' previous count.
            g_MoonCount = Value
        End Set
    End Property

    <CategoryAttribute("Settings"), DescriptionAttribute("The Planets Rotation Speed. The Lower The Value The Slower It turns. Negative Values Rotate The Planet In The Opposite Direction.")> Public Property RotationSpeed() As Single
        Get
            Return g_PlanetRotation
        End Get
        Set(ByVal Value As Single)
            g_PlanetRotation = Value
        End Set
    End Property

    <CategoryAttribute("Atmosphere"), DescriptionAttribute("Planet Has An Atmosphere?")> Public Property Atmosphere() As Boolean
        Get
            Return g_Atmosphere
        End Get
        Set(ByVal Value As Boolean)
            g_Atmosphere = Value
        End Set
    End Property

    <CategoryAttribute("Atmosphere"), DescriptionAttribute("Texture For Atmosphere.")> Public Property AtmosphereTexture() As Image
        Get
            Return g_AtmosphereTexture
        End Get
        Set(ByVal Value As Image)
            g_AtmosphereTexture = Value
            ' When Override is nonzero, the image is only stored locally. Nothing is written to
            ' disk and CurrentPlanet is not flagged.
            If Override = 0 AndAlso g_AtmosphereTexture IsNot Nothing Then
                ' The fixed file name means each new atmosphere texture overwrites the last one.
                g_AtmosphereTexture.Save(WorkingDir + "\Temp\Planet_Atmosphere.png", System.Drawing.Imaging.ImageFormat.Png)
                CurrentPlanet.MainPlanetAtmosphereTexture = WorkingDir + "\Temp\Planet_Atmosphere.png"
                CurrentPlanet.ChangeAtmosphere = 1
            End If
            ' Runs whether or not the save happened, so Override suppresses a single texture
            ' assignment only.
            Override = 0
        End Set
    End Property

    <CategoryAttribute("Ring"), DescriptionAttribute("Planet Has A Ring?")> Public Property Ring() As Boolean
        Get
            Return g_Ring
        End Get
        Set(ByVal Value As Boolean)
            g_Ring = Value
        End Set
    End Property

    <CategoryAttribute("Ring"), DescriptionAttribute("Texture For Ring.")> Public Property RingTexture() As Image
        Get
            Return g_RingTexture
        End Get
        Set(ByVal Value As Image)
            g_RingTexture = Value
            ' Same save-path-flag sequence as the atmosphere texture, using its own file and
            ' ChangeRing.
            If Override = 0 AndAlso g_RingTexture IsNot Nothing Then
                g_RingTexture.Save(WorkingDir + "\Temp\Planet_Ring.png", System.Drawing.Imaging.ImageFormat.Png)
                CurrentPlanet.MainPlanetRingTexture = WorkingDir + "\Temp\Planet_Ring.png"
                CurrentPlanet.ChangeRing = 1
            End If
            Override = 0
        End Set
    End Property

    <CategoryAttribute("Surface"), DescriptionAttribute("Planet Surface Texture.")> Public Property PlanetTexture() As Image
        Get
            Return g_Texture
        End Get
        Set(ByVal Value As Image)
            g_Texture = Value
            ' Same pattern, setting MainPlanetTexture and ChangeSurface. Assigning Nothing clears
            ' the field but leaves the previously saved path and flag untouched.
            If Override = 0 AndAlso g_Texture IsNot Nothing Then
                g_Texture.Save(WorkingDir + "\Temp\Planet_Texture.png", System.Drawing.Imaging.ImageFormat.Png)
                CurrentPlanet.MainPlanetTexture = WorkingDir + "\Temp\Planet_Texture.png"
                CurrentPlanet.ChangeSurface = 1
            End If
            Override = 0
        End Set
    End Property

    <CategoryAttribute("Surface"), DescriptionAttribute("Planet Surface Bumpmap.")> Public Property PlanetBumpMap() As Image
        Get
            Return g_BumpMap
        End Get
        Set(ByVal Value As Image)
            g_BumpMap = Value
            ' Same pattern for the bump map, using Planet_BumpMap.png and ChangeBump.
            If Override = 0 AndAlso g_BumpMap IsNot Nothing Then
                g_BumpMap.Save(WorkingDir + "\Temp\Planet_BumpMap.png", System.Drawing.Imaging.ImageFormat.Png)
                CurrentPlanet.MainPlanetBumpMap = WorkingDir + "\Temp\Planet_BumpMap.png"
                CurrentPlanet.ChangeBump = 1
            End If
            ' Resets Override here too, so any texture setter consumes a pending Override.
            Override = 0
        End Set
    End Property
End Class
