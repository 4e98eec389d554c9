Imports System.ComponentModel

''' <summary>
''' Settings for one moon in the property grid. PlanetType.MoonCount creates these named "Titan"
''' with size 10 and gravity 1.
''' </summary>
Public Class MoonType

    ''' <summary>
    ''' Fields are assigned directly, so the lower clamp in MoonSize is bypassed. Gravity arrives as
    ''' an Integer.
    ''' </summary>
    Public Sub New(ByVal moon_name As String, ByVal moon_size As Integer, ByVal moon_gravity As Integer, ByVal satelite_count As Integer, ByVal atmos As Boolean)
        ' All four fields are set straight from the arguments, so no setter runs and no texture
        ' files are written or flags raised during construction.
        g_MoonName = moon_name
        g_MoonSize = moon_size
        ' The Integer widens to Single here. A gravity of 1 becomes 1.0 with no loss.
        g_MoonGravity = moon_gravity
        ' The constructor overwrites the True default, so a new moon has an atmosphere only if
        ' atmos is True.
        g_AtmosphereOn = atmos
    End Sub

    ''' <summary>
    ''' These defaults apply only until the constructor runs. The constructor replaces the name,
    ''' size, gravity and atmosphere values.
    ''' </summary>
    Private g_MoonName As String = ""
    Private g_MoonSize As Integer = 0
    Private g_MoonGravity As Single = 0
    Private g_AtmosphereOn As Boolean = True
    ''' <summary>
    ''' All four images start as Nothing, so their getters return Nothing until a value is assigned.
    ''' </summary>
    Private g_Atmosphere As Image
    Private g_Texture As Image
    Private g_BumpMap As Image
    Private g_Ring As Image
    ''' <summary>
    ''' Defaults to False, so a new moon has no ring even after a ring image is set.
    ''' </summary>
    Private g_RingOn As Boolean
    ''' <summary>
    ''' The rotation speed defaults to 1 and the orbit speed below defaults to 0.1. Neither is
    ''' passed to the constructor.
    ''' </summary>
    Private g_Rotation As Single = 1
    Private g_BaseX As Single
    Private g_BaseY As Single
    Private g_BaseZ As Single
    Private g_MaxElevation As Single
    Private g_MoonSpeed As Single = 0.1
    Private g_StartPos As Single = 0
    ''' <summary>
    ''' The X and Z radii default to 0 and are set separately, with no check that they agree.
    ''' </summary>
    Private g_RadiusX As Integer
    Private g_RadiusZ As Integer
    Private g_Angle As Single = 0

    ''' <summary>
    ''' Any string is stored, including Nothing or an empty one.
    ''' </summary>
    <Browsable(True), CategoryAttribute("Name"), DescriptionAttribute("The Moons Name")> Public Property MoonName() As String
        Get
            Return g_MoonName
        End Get
        Set(ByVal Value As String)
            g_MoonName = Value
        End Set
    End Property

    ''' <summary>
    ''' MoonName and MoonSize are the only properties that carry Browsable(True) explicitly. The
    ''' others are still listed in the grid because public properties are browsable by default.
    ''' </summary>
    <Browsable(True), CategoryAttribute("Settings"), DescriptionAttribute("The Moons Size.")> Public Property MoonSize() As Integer
        Get
            Return g_MoonSize
        End Get
        Set(ByVal Value As Integer)
            ' Sizes below 1 become 1.
            If Value < 1 Then Value = 1
            ' For example, 0 and -5 are stored as 1, while 12 is stored unchanged.
            g_MoonSize = Value
        End Set
    End Property

    ''' <summary>
    ''' There is no range check, so zero or negative gravity is stored as given.
    ''' </summary>
    <CategoryAttribute("Settings"), DescriptionAttribute("The Moons Gravity ( 1.0 For Earth Gravity ).")> Public Property MoonGravity() As Single
        Get
            Return g_MoonGravity
        End Get
        Set(ByVal Value As Single)
            g_MoonGravity = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag is independent of MoonAtmosphere. Setting it to False leaves the image, the saved
    ''' file and the stored path in place.
    ''' </summary>
    <CategoryAttribute("Atmosphere"), DescriptionAttribute("Moon Has An Atmosphere?")> Public Property AtmosphereOn() As Boolean
        Get
            Return g_AtmosphereOn
        End Get
        Set(ByVal Value As Boolean)
            g_AtmosphereOn = Value
        End Set
    End Property

    <CategoryAttribute("Atmosphere"), DescriptionAttribute("Moon Atmosphere Texture.")> Public Property MoonAtmosphere() As Image
        Get
            Return g_Atmosphere
        End Get
        Set(ByVal Value As Image)
            ' The field is assigned before the save. If Save throws, this object keeps the new
            ' image while the planet's path and flag keep their old values.
            g_Atmosphere = Value
            ' The file name and array slot come from CurrentMoon, not from this object, so set
            ' this only on the selected moon. With CurrentMoon = 2 the file is
            ' Temp\Moon2_Atmosphere.png and the path goes to MoonAtmosphereTextures(2). A nonzero
            ' Override skips the save once and is always reset after. Setting Nothing leaves the
            ' stored path and flag unchanged.
            If Override = 0 AndAlso g_Atmosphere IsNot Nothing Then
                ' Overwrites that moon's file on each change. WorkingDir\Temp must exist or Save
                ' throws.
                g_Atmosphere.Save(WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_Atmosphere.png", System.Drawing.Imaging.ImageFormat.Png)
                ' This path is built from the same pieces as the Save call above, so the stored
                ' path names the file just written.
                CurrentPlanet.MoonAtmosphereTextures(CurrentMoon) = WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_Atmosphere.png"
                ' The flag is set to 1 on every save, whatever its earlier value.
                CurrentPlanet.ChangeMoonAtmosphere = 1
            End If
            ' Override is not a field of this class. The same value is read and cleared by
            ' whichever of the four image setters runs next.
            Override = 0
        End Set
    End Property

    <CategoryAttribute("Surface"), DescriptionAttribute("Moon Surface Texture.")> Public Property MoonTexture() As Image
        Get
            Return g_Texture
        End Get
        Set(ByVal Value As Image)
            ' As in MoonAtmosphere, the field changes before Save runs, so a failed save leaves it
            ' out of step with the planet's stored path.
            g_Texture = Value
            ' Same CurrentMoon, Override and Temp folder rules as MoonAtmosphere.
            If Override = 0 AndAlso g_Texture IsNot Nothing Then
                ' With CurrentMoon = 0 the file is Temp\Moon0_Texture.png.
                g_Texture.Save(WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_Texture.png", System.Drawing.Imaging.ImageFormat.Png)
                ' CurrentMoon must be a valid index into MoonTextures. Otherwise this line throws
                ' after the file has already been written.
                CurrentPlanet.MoonTextures(CurrentMoon) = WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_Texture.png"
                CurrentPlanet.ChangeMoonSurface = 1
            End If
            Override = 0
        End Set
    End Property

    <CategoryAttribute("Surface"), DescriptionAttribute("Moon Surface Bumpmap.")> Public Property MoonBumpMap() As Image
        Get
            Return g_BumpMap
        End Get
        Set(ByVal Value As Image)
            ' Same order as the other image setters: field first, then file, then path, then flag.
            g_BumpMap = Value
            ' Same CurrentMoon, Override and Temp folder rules as MoonAtmosphere.
            If Override = 0 AndAlso g_BumpMap IsNot Nothing Then
                g_BumpMap.Save(WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_BumpMap.png", System.Drawing.Imaging.ImageFormat.Png)
                CurrentPlanet.MoonBumpMaps(CurrentMoon) = WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_BumpMap.png"
                CurrentPlanet.ChangeMoonBump = 1
            End If
            Override = 0
        End Set
    End Property

    <CategoryAttribute("Ring"), DescriptionAttribute("Moon Ring Texture.")> Public Property MoonRing() As Image
        Get
            Return g_Ring
        End Get
        Set(ByVal Value As Image)
            g_Ring = Value
            ' Same CurrentMoon, Override and Temp folder rules as MoonAtmosphere.
            If Override = 0 AndAlso g_Ring IsNot Nothing Then
                ' Each image kind writes to its own file name, so a moon's ring file never
                ' overwrites its texture file.
                g_Ring.Save(WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_Ring.png", System.Drawing.Imaging.ImageFormat.Png)
                CurrentPlanet.MoonRingTextures(CurrentMoon) = WorkingDir + "\Temp\Moon" + CurrentMoon.ToString + "_Ring.png"
                CurrentPlanet.ChangeMoonRing = 1
            End If
            Override = 0
        End Set
    End Property

    ''' <summary>
    ''' Turning rings on or off does not touch g_Ring, the ring file or ChangeMoonRing.
    ''' </summary>
    <CategoryAttribute("Ring"), DescriptionAttribute("Moon Has Rings?")> Public Property MoonRingOn() As Boolean
        Get
            Return g_RingOn
        End Get
        Set(ByVal Value As Boolean)
            g_RingOn = Value
        End Set
    End Property

    ''' <summary>
    ''' The sign is stored as given. Zero is accepted.
    ''' </summary>
    <CategoryAttribute("Settings"), DescriptionAttribute("Moon Rotation Speed. Negative Values Will Rotate The Moon In The Opposite Direction.")> Public Property MoonRotationSpeed() As Single
        Get
            Return g_Rotation
        End Get
        Set(ByVal Value As Single)
            g_Rotation = Value
        End Set
    End Property

    ''' <summary>
    ''' No range check on any base coordinate. Each one defaults to 0.
    ''' </summary>
    <CategoryAttribute("Position"), DescriptionAttribute("Moons Position On The X Axis")> Public Property MoonBaseX() As Single
        Get
            Return g_BaseX
        End Get
        Set(ByVal Value As Single)
            g_BaseX = Value
        End Set
    End Property

    <CategoryAttribute("Position"), DescriptionAttribute("Moons Position On The Y Axis")> Public Property MoonBaseY() As Single
        Get
            Return g_BaseY
        End Get
        Set(ByVal Value As Single)
            g_BaseY = Value
        End Set
    End Property

    <CategoryAttribute("Position"), DescriptionAttribute("Moons Position On The Z Axis")> Public Property MoonBaseZ() As Single
        Get
            Return g_BaseZ
        End Get
        Set(ByVal Value As Single)
            g_BaseZ = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as g_MaxElevation with no clamp, unlike OrbitAngle.
    ''' </summary>
    <CategoryAttribute("Orbit Transformers"), DescriptionAttribute("Moons Oribtal Angle")> Public Property MoonElevation() As Single
        Get
            Return g_MaxElevation
        End Get
        Set(ByVal Value As Single)
            g_MaxElevation = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. Zero and negative speeds are not rejected.
    ''' </summary>
    <CategoryAttribute("Orbit Transformers"), DescriptionAttribute("Moons Speed")> Public Property MoonSpeed() As Single
        Get
            Return g_MoonSpeed
        End Get
        Set(ByVal Value As Single)
            g_MoonSpeed = Value
        End Set
    End Property

    <CategoryAttribute("Orbit Transformers"), DescriptionAttribute("Moons Starting Position ( Value Between 0.0 and 360.0 )")> Public Property MoonStart() As Single
        Get
            Return g_StartPos
        End Get
        Set(ByVal Value As Single)
            ' Clamped, not wrapped: 370 becomes 360 and -10 becomes 0.
            If Value < 0 Then Value = 0
            ' 360.5 becomes 360, so values past a full turn do not wrap back toward 0.
            If Value > 360 Then Value = 360
            g_StartPos = Value
        End Set
    End Property

    <CategoryAttribute("Orbit Transformers"), DescriptionAttribute("Moons Radius On The X Axis.")> Public Property MoonRadiusX() As Integer
        Get
            Return g_RadiusX
        End Get
        Set(ByVal Value As Integer)
            ' No range check. Zero and negative radii are stored as given.
            g_RadiusX = Value
        End Set
    End Property

    ''' <summary>
    ''' This value is independent of MoonRadiusX and is stored with no range check, like
    ''' MoonRadiusX.
    ''' </summary>
    <CategoryAttribute("Orbit Transformers"), DescriptionAttribute("Moons Radius On The Z Axis.")> Public Property MoonRadiusZ() As Integer
        Get
            Return g_RadiusZ
        End Get
        Set(ByVal Value As Integer)
            g_RadiusZ = Value
        End Set
    End Property

    <CategoryAttribute("Orbit Transformers"), DescriptionAttribute("Moons Orbital Angle. ( Enter A Value Between 0 And 360 )")> Public Property OrbitAngle() As Single
        Get
            Return g_Angle
        End Get
        Set(ByVal Value As Single)
            ' Same clamp as MoonStart. 360 is kept as 360, not turned into 0.
            If Value < 0 Then Value = 0
            If Value > 360 Then Value = 360
            ' For example, 400 and 720 are both stored as 360.
            g_Angle = Value
        End Set
    End Property
End Class
