' Exposes the editor state as flat shared functions for a native caller. Integers and singles pass
' through directly, booleans go out as 0 or 1, and strings come back as native string pointers
' built by DBPStrings. Image setters load a PNG from the Temp folder under WorkingDir into the
' current planet or a moon. StartMenu comes first: it shows F1, reparents the window titled
' "Planet Editor Viewport" into F1.PictureBox1, sets WorkingDir and creates Temp, and the image
' setters' paths depend on all of this. Moon accessors act on Moons(CurrentMoon), so
' SetCurrentMoon chooses which moon later calls touch.
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.IO
Public Class Main
    ''' <summary>
    ''' A null class name makes FindWindow match on the window title alone; it goes as a plain
    ''' pointer, since Mono cannot pass a null String in a Declare's default by-reference form.
    ''' </summary>
    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    ''' <summary>
    ''' Makes the found window a child of the picture box so it draws inside the form;
    ''' GetWindowWidth and GetWindowHeight report that box's size to the caller.
    ''' </summary>
    Private Declare Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    ''' <summary>
    ''' Window handle that StartMenu finds by title; it is zero when no window has that title.
    ''' </summary>
    Private Shared DBPHandle As IntPtr
    '-------------------------String Code---------------------------
    Private Shared g_uiReturnString As UInt32
    'UPDATE DECLARES from CTDBCORE:
    Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal pDst As UInt32, ByVal pSrc As String, ByVal ByteLen As UInt32)
    ''' <summary>
    ''' Passes the pointer value itself where the export expects the address of a pointer, so
    ''' DBPStrings releases strings through CreateSingleString2.
    ''' </summary>
    Declare Sub CreateSingleString Lib "DBProCore.dll" Alias "?CreateSingleString@@YAXPAKK@Z" (ByVal pOldStr As UInt32, ByVal dSize As UInt32)
    ''' <summary>
    ''' Same export as CreateSingleString, but ByRef passes the address of the UInt32, so the DLL
    ''' can read the old pointer there and write the new one back.
    ''' </summary>
    Declare Sub CreateSingleString2 Lib "DBProCore.dll" Alias "?CreateSingleString@@YAXPAKK@Z" (ByRef pOldStr As UInt32, ByVal dSize As UInt32)
    ''' <summary>
    ''' Shared buffer holding the null-terminated text that DBPStrings copies out.
    ''' </summary>
    Private Shared strFuncReturnValue As String
    '------------------------------------------------------------------
    '-------------------------Planet Settings--------------------------
    Public Shared Function GetPlanetName(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MainPlanet.PlanetName)
    End Function
    Public Shared Sub SetPlanetName(ByVal Name As String)
        CurrentPlanet.MainPlanet.PlanetName = Name
    End Sub
    Public Shared Function GetMainPlanetSize() As Integer
        Return CurrentPlanet.MainPlanet.PlanetSize
    End Function
    Public Shared Sub SetMainPlanetSize(ByVal val As Integer)
        CurrentPlanet.MainPlanet.PlanetSize = val
    End Sub
    Public Shared Function GetMainPlanetRotationSpeed() As Single
        Return CurrentPlanet.MainPlanet.RotationSpeed
    End Function
    Public Shared Sub SetMainPlanetRotationSpeed(ByVal val As Single)
        CurrentPlanet.MainPlanet.RotationSpeed = val
    End Sub
    Public Shared Function GetMainPlanetGravity() As Single
        Return CurrentPlanet.MainPlanet.PlanetGravity
    End Function
    Public Shared Sub SetMainPlanetGravity(ByVal val As Single)
        CurrentPlanet.MainPlanet.PlanetGravity = val
    End Sub
    Public Shared Function GetMainPlanetTexture(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MainPlanetTexture)
    End Function
    ''' <summary>
    ''' The argument only sets Override; the image always comes from the fixed Planet_Texture.png,
    ''' and the old image is disposed first by ReplaceImage.
    ''' </summary>
    Public Shared Sub SetMainPlanetTexture(ByVal val As Integer)
        ' The image is read from a fixed file in Temp that must exist, or File.ReadAllBytes throws.
        Override = val
        CurrentPlanet.MainPlanet.PlanetTexture = ReplaceImage(CurrentPlanet.MainPlanet.PlanetTexture, WorkingDir & "\Temp\Planet_Texture.png")
    End Sub
    Public Shared Function GetMainPlanetBumpMap(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MainPlanetBumpMap)
    End Function
    Public Shared Sub SetMainPlanetBumpMap(ByVal val As Integer)
        Override = val
        CurrentPlanet.MainPlanet.PlanetBumpMap = ReplaceImage(CurrentPlanet.MainPlanet.PlanetBumpMap, WorkingDir & "\Temp\Planet_BumpMap.png")
    End Sub
    Public Shared Function GetMainPlanetAtmosphere(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MainPlanetAtmosphereTexture)
    End Function
    Public Shared Sub SetMainPlanetAtmosphere(ByVal val As Integer)
        Override = val
        CurrentPlanet.MainPlanet.AtmosphereTexture = ReplaceImage(CurrentPlanet.MainPlanet.AtmosphereTexture, WorkingDir & "\Temp\Planet_Atmosphere.png")
    End Sub
    ''' <summary>
    ''' The boolean goes out as 0 or 1 because the caller exchanges integers; the matching setter
    ''' treats any nonzero value as True, so 5 turns the atmosphere on.
    ''' </summary>
    Public Shared Function GetMainPlanetAtmosphereOn() As Integer
        If CurrentPlanet.MainPlanet.Atmosphere = False Then
            Return 0
        Else
            Return 1
        End If
    End Function
    Public Shared Sub SetMainPlanetAtmosphereOn(ByVal val As Integer)
        If val = 0 Then
            CurrentPlanet.MainPlanet.Atmosphere = False
        Else
            CurrentPlanet.MainPlanet.Atmosphere = True
        End If
    End Sub
    Public Shared Function GetMainPlanetRing(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MainPlanetRingTexture)
    End Function
    Public Shared Sub SetMainPlanetRing(ByVal val As Integer)
        Override = val
        CurrentPlanet.MainPlanet.RingTexture = ReplaceImage(CurrentPlanet.MainPlanet.RingTexture, WorkingDir & "\Temp\Planet_Ring.png")
    End Sub
    Public Shared Function GetMainPlanetRingOn() As Integer
        If CurrentPlanet.MainPlanet.Ring = False Then
            Return 0
        Else
            Return 1
        End If
    End Function
    Public Shared Sub SetMainPlanetRingOn(ByVal val As Integer)
        If val = 0 Then
            CurrentPlanet.MainPlanet.Ring = False
        Else
            CurrentPlanet.MainPlanet.Ring = True
        End If
    End Sub
    ''' <summary>
    ''' The Change* values are plain stores with no logic here; the other side sets and reads them
    ''' as flags.
    ''' </summary>
    Public Shared Function GetChangeSurface() As Integer
        Return CurrentPlanet.ChangeSurface
    End Function
    Public Shared Function GetChangeAtmosphere() As Integer
        Return CurrentPlanet.ChangeAtmosphere
    End Function
    Public Shared Function GetChangeBump() As Integer
        Return CurrentPlanet.ChangeBump
    End Function
    Public Shared Function GetChangeRing() As Integer
        Return CurrentPlanet.ChangeRing
    End Function
    Public Shared Sub SetChangeSurface(ByVal val As Integer)
        CurrentPlanet.ChangeSurface = val
    End Sub
    Public Shared Sub SetChangeAtmosphere(ByVal val As Integer)
        CurrentPlanet.ChangeAtmosphere = val
    End Sub
    Public Shared Sub SetChangeBump(ByVal val As Integer)
        CurrentPlanet.ChangeBump = val
    End Sub
    Public Shared Sub SetChangeRing(ByVal val As Integer)
        CurrentPlanet.ChangeRing = val
    End Sub
    '-------------------------Moon Settings----------------------
    Public Shared Function GetMoonName(ByVal OldStr As UInt32) As UInt32
        ' Like every moon accessor, indexes Moons with CurrentMoon; an index outside the array
        ' throws IndexOutOfRangeException.
        Return DBPStrings(OldStr, CurrentPlanet.Moons(CurrentMoon).MoonName)
    End Function
    Public Shared Sub SetMoonName(ByVal Name As String)
        CurrentPlanet.Moons(CurrentMoon).MoonName = Name
    End Sub
    Public Shared Function GetMoonStart() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonStart
    End Function
    Public Shared Sub SetMoonStart(ByVal Start As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonStart = Start
    End Sub
    Public Shared Function GetPlanetMoonCount() As Integer
        Return CurrentPlanet.MoonCount
    End Function
    ''' <summary>
    ''' Rebuilds the combo box with "Main Planet" at index 0 followed by "Moon 1" to "Moon val", so
    ''' combo index n maps to Moons(n - 1). For val = 2 the items are "Main Planet", "Moon 1", "Moon
    ''' 2", and Moons(0) and Moons(1) are replaced by fresh MoonType values, discarding earlier
    ''' edits to them. With val = 0 only "Main Planet" remains. The loop counter is the shared x
    ''' from Globals.
    ''' </summary>
    Public Shared Sub SetPlanetMoonCount(ByVal val As Integer)
        F1.ComboBox1.Items.Clear()
        F1.ComboBox1.Items.Add("Main Planet")
        For x = 1 To val
            F1.ComboBox1.Items.Add("Moon " & x.ToString)
            CurrentPlanet.Moons(x - 1) = New MoonType("Titan", 10, 1, 0, False)
        Next
        ' Selecting index 0 returns the form to the main planet after the list is rebuilt.
        F1.ComboBox1.SelectedIndex = 0
        ' Both counts are set together so the structure and MainPlanet report the same number of
        ' moons.
        CurrentPlanet.MoonCount = val
        CurrentPlanet.MainPlanet.MoonCount = val
    End Sub
    Public Shared Function GetMoonChangeRing() As Integer
        Return CurrentPlanet.ChangeMoonRing
    End Function
    Public Shared Sub SetMoonChangeRing(ByVal cRing As Integer)
        CurrentPlanet.ChangeMoonRing = cRing
    End Sub
    Public Shared Function GetMoonRing(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MoonRingTextures(CurrentMoon))
    End Function
    ''' <summary>
    ''' The temp file name carries CurrentMoon, so each moon has its own files; with CurrentMoon = 2
    ''' this reads Moon2_Ring.png.
    ''' </summary>
    Public Shared Sub SetMoonRing(ByVal val As Integer)
        Override = val
        CurrentPlanet.Moons(CurrentMoon).MoonRing = ReplaceImage(CurrentPlanet.Moons(CurrentMoon).MoonRing, WorkingDir & "\Temp\Moon" & CurrentMoon.ToString & "_Ring.png")
    End Sub
    Public Shared Function GetMoonRingOn() As Integer
        If CurrentPlanet.Moons(CurrentMoon).MoonRingOn = False Then
            Return 0
        Else
            Return 1
        End If
    End Function
    Public Shared Sub SetMoonRingOn(ByVal val As Integer)
        If val = 0 Then
            CurrentPlanet.Moons(CurrentMoon).MoonRingOn = False
        Else
            CurrentPlanet.Moons(CurrentMoon).MoonRingOn = True
        End If
    End Sub
    Public Shared Function GetChangeMoonAtmosphere() As Integer
        Return CurrentPlanet.ChangeMoonAtmosphere
    End Function
    Public Shared Sub SetChangeMoonAtmosphere(ByVal cAtmosphere As Integer)
        CurrentPlanet.ChangeMoonAtmosphere = cAtmosphere
    End Sub
    Public Shared Function GetMoonAtmosphere(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MoonAtmosphereTextures(CurrentMoon))
    End Function
    Public Shared Sub SetMoonAtmosphere(ByVal val As Integer)
        Override = val
        ' CurrentMoon is concatenated without ToString, which gives the same text as the other
        ' moon setters, for example Moon0_Atmosphere.png.
        CurrentPlanet.Moons(CurrentMoon).MoonAtmosphere = ReplaceImage(CurrentPlanet.Moons(CurrentMoon).MoonAtmosphere, WorkingDir & "\Temp\Moon" & CurrentMoon & "_Atmosphere.png")
    End Sub
    Public Shared Function GetMoonAtmosphereOn() As Integer
        If CurrentPlanet.Moons(CurrentMoon).AtmosphereOn = False Then
            Return 0
        Else
            Return 1
        End If
    End Function
    Public Shared Sub SetMoonAtmosphereOn(ByVal val As Integer)
        If val = 0 Then
            CurrentPlanet.Moons(CurrentMoon).AtmosphereOn = False
        Else
            CurrentPlanet.Moons(CurrentMoon).AtmosphereOn = True
        End If
    End Sub
    Public Shared Function GetMoonChangeSurface() As Integer
        Return CurrentPlanet.ChangeMoonSurface
    End Function
    Public Shared Sub SetMoonChangeSurface(ByVal cSurface As Integer)
        CurrentPlanet.ChangeMoonSurface = cSurface
    End Sub
    Public Shared Function GetMoonTexture(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MoonTextures(CurrentMoon))
    End Function
    Public Shared Sub SetMoonTexture(ByVal val As Integer)
        Override = val
        CurrentPlanet.Moons(CurrentMoon).MoonTexture = ReplaceImage(CurrentPlanet.Moons(CurrentMoon).MoonTexture, WorkingDir & "\Temp\Moon" & CurrentMoon.ToString & "_Texture.png")
    End Sub
    Public Shared Function GetMoonRotationSpeed() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonRotationSpeed
    End Function
    Public Shared Sub SetMoonRotationSpeed(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonRotationSpeed = val
    End Sub
    Public Shared Function GetMoonChangeBump() As Integer
        Return CurrentPlanet.ChangeMoonBump
    End Function
    Public Shared Sub SetMoonChangeBump(ByVal cBump As Integer)
        CurrentPlanet.ChangeMoonBump = cBump
    End Sub
    Public Shared Function GetMoonBumpMap(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, CurrentPlanet.MoonBumpMaps(CurrentMoon))
    End Function
    Public Shared Sub SetMoonBumpMap(ByVal val As Integer)
        Override = val
        CurrentPlanet.Moons(CurrentMoon).MoonBumpMap = ReplaceImage(CurrentPlanet.Moons(CurrentMoon).MoonBumpMap, WorkingDir & "\Temp\Moon" & CurrentMoon.ToString & "_BumpMap.png")
    End Sub
    Public Shared Function GetMoonRadiusX() As Integer
        Return CurrentPlanet.Moons(CurrentMoon).MoonRadiusX
    End Function
    Public Shared Sub SetMoonRadiusX(ByVal val As Integer)
        CurrentPlanet.Moons(CurrentMoon).MoonRadiusX = val
    End Sub
    Public Shared Function GetMoonRadiusZ() As Integer
        Return CurrentPlanet.Moons(CurrentMoon).MoonRadiusZ
    End Function
    Public Shared Sub SetMoonRadiusZ(ByVal val As Integer)
        CurrentPlanet.Moons(CurrentMoon).MoonRadiusZ = val
    End Sub
    Public Shared Function GetMoonBaseX() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonBaseX
    End Function
    Public Shared Sub SetMoonBaseX(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonBaseX = val
    End Sub
    Public Shared Function GetMoonBaseY() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonBaseY
    End Function
    Public Shared Sub SetMoonBaseY(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonBaseY = val
    End Sub
    Public Shared Function GetMoonBaseZ() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonBaseZ
    End Function
    Public Shared Sub SetMoonBaseZ(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonBaseZ = val
    End Sub
    Public Shared Function GetMoonAngle() As Single
        Return CurrentPlanet.Moons(CurrentMoon).OrbitAngle
    End Function
    Public Shared Sub SetMoonAngle(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).OrbitAngle = val
    End Sub
    Public Shared Function GetMoonGravity() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonGravity
    End Function
    Public Shared Sub SetMoonGravity(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonGravity = val
    End Sub
    Public Shared Function GetMoonSpeed() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonSpeed
    End Function
    Public Shared Sub SetMoonSpeed(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonSpeed = val
    End Sub
    Public Shared Function GetMoonMaxElevation() As Single
        Return CurrentPlanet.Moons(CurrentMoon).MoonElevation
    End Function
    Public Shared Sub SetMoonMaxElevation(ByVal val As Single)
        CurrentPlanet.Moons(CurrentMoon).MoonElevation = val
    End Sub
    Public Shared Function GetMoonSize() As Integer
        Return CurrentPlanet.Moons(CurrentMoon).MoonSize
    End Function
    Public Shared Sub SetMoonSize(ByVal val As Integer)
        CurrentPlanet.Moons(CurrentMoon).MoonSize = val
    End Sub
    Public Shared Function GetCurrentMoon() As Integer
        Return CurrentMoon
    End Function
    ''' <summary>
    ''' The value is stored as given; every moon accessor indexes Moons and the texture arrays with
    ''' it, so it must lie within those arrays.
    ''' </summary>
    Public Shared Sub SetCurrentMoon(ByVal val As Integer)
        CurrentMoon = val
    End Sub
    '----------------------Screen Info-------------------------------
    Public Shared Sub SetScreenFPS(ByVal sFPS As Integer)
        F1.Label1.Text = "Screen FPS - " & sFPS.ToString
    End Sub
    Public Shared Sub SetPolyCount(ByVal pCount As Integer)
        F1.Label2.Text = "Polygon Count - " & pCount.ToString
    End Sub
    '-------------------------------------Menu Options---------------------
    Public Shared Function GetOrbitReAlign() As Integer
        Return ReAlign
    End Function
    Public Shared Sub SetOrbitReAlign(ByVal val As Integer)
        ReAlign = val
    End Sub
    Public Shared Function GetOrbitPause() As Integer
        Return Pause
    End Function
    Public Shared Sub SetOrbitPause(ByVal val As Integer)
        Pause = val
    End Sub
    Public Shared Function GetSaveFile() As Integer
        Return SaveFile
    End Function
    Public Shared Sub SetSaveFile(ByVal val As Integer)
        SaveFile = val
    End Sub
    Public Shared Function GetOpenFile() As Integer
        Return OpenFile
    End Function
    Public Shared Sub SetOpenFile(ByVal val As Integer)
        OpenFile = val
    End Sub
    Public Shared Function GetNewFile() As Integer
        Return NewFile
    End Function
    Public Shared Sub SetNewFile(ByVal val As Integer)
        NewFile = val
    End Sub
    ''' <summary>
    ''' Same pointer handoff as the other string getters: pass back the pointer from the previous
    ''' call, or zero the first time.
    ''' </summary>
    Public Shared Function GetFileName(ByVal OldStr As UInt32) As UInt32
        Return DBPStrings(OldStr, FileName)
    End Function
    '---------------------------------------Status Bar---------------------
    Public Shared Sub SetStatusText(ByVal t As String)
        info.Text = t
    End Sub
    ''' <summary>
    ''' The value must lie between the progress bar's Minimum and Maximum, which InitializeStatusBar
    ''' sets to 0 and 100 unless SetStatusMax has changed the maximum.
    ''' </summary>
    Public Shared Sub SetStatusProgress(ByVal p As Integer)
        StatusBar1.progressBar.Value = p
    End Sub
    ''' <summary>
    ''' Lets the caller report progress in its own units; with a maximum of 250, a value of 125
    ''' fills half the bar.
    ''' </summary>
    Public Shared Sub SetStatusMax(ByVal m As Integer)
        StatusBar1.progressBar.Maximum = m
    End Sub
    '---------------------------------------------------------------------
    Public Shared Function GetCameraUp() As Integer

        Return CameraUp
    End Function
    Public Shared Function GetCameraLeft() As Integer
        Return CameraLeft
    End Function
    Public Shared Function GetCameraRight() As Integer
        Return CameraRight
    End Function
    Public Shared Function GetCameraDown() As Integer
        Return CameraDown
    End Function
    Public Shared Function GetCameraZoomIn() As Integer
        Return CameraIn
    End Function
    Public Shared Function GetCameraZoomOut() As Integer
        Return CameraOut
    End Function
    ''' <summary>
    ''' The size comes from PictureBox1 because StartMenu reparents the viewport window into it.
    ''' </summary>
    Public Shared Function GetWindowWidth() As Integer
        Return F1.PictureBox1.Width
    End Function
    Public Shared Function GetWindowHeight() As Integer
        Return F1.PictureBox1.Height
    End Function
    Public Shared Sub StartMenu(ByVal Dir As String)
        F1.Show()
        ' If no window with this title exists yet, DBPHandle is zero and the SetParent call that
        ' follows does not move any window.
        DBPHandle = FindWindow(vbNullString, "Planet Editor Viewport")
        SetParent(DBPHandle, F1.PictureBox1.Handle)
        WorkingDir = Dir
        ' Temp must exist because every image setter reads its PNG from this folder.
        If Directory.Exists(WorkingDir & "\Temp") = False Then
            Directory.CreateDirectory(WorkingDir & "\Temp")
        End If
    End Sub
    ''' <summary>
    ''' Disposes the image being replaced, then reads the file into memory so it is not kept locked.
    ''' </summary>
    Private Shared Function ReplaceImage(ByVal old As Image, ByVal tempFile As String) As Image
        If old IsNot Nothing Then old.Dispose()
        ' The MemoryStream stays open on purpose: Image.FromStream needs its stream for as long as
        ' the image lives, so disposing it here would break the returned image.
        Return Image.FromStream(New MemoryStream(File.ReadAllBytes(tempFile)))
    End Function
    ''' <summary>
    ''' Every string getter relies on the caller passing back the pointer it got last time, because
    ''' this call releases OldStr before making a new string.
    ''' </summary>
    Private Shared Function DBPStrings(ByVal OldStr As UInt32, ByVal strArg As String) As UInt32
        'PURPOSE : Used for Returning Strings
        'PARAMETERS : OLD STR (If it is your first time using Return String in your function, just set
        'this value to zero,If you are using this function for a string that has already been used once
        'Pass in your Old String Pointer
        'RETURNS : AN UNSIGNED INTEGER(STRING POINTER FROM DBP) THAT WILL RETURN THROUGH YOUR FUNCTION
        'DESCRIPTION : Deletes the old pointer(Only if this string already existed once), Creates a
        'String with the contents of your Old String so that DBP can use it, Copies the contents of
        'your message into the string handle, Returns our new String Handle(DBP) so that we can return it
        ' Appends a null terminator so the engine side reads a C-style string; "Earth" becomes 6
        ' characters.
        strFuncReturnValue = strArg & vbNullChar
        Try
            ' Releases the previous string by resizing it to zero; ByRef passes the address of
            ' OldStr, as the DLL expects, and a zero OldStr releases nothing. Any exception is
            ' swallowed so the new string is still created.
            CreateSingleString2(OldStr, 0)
        Catch
        End Try
        ' ByRef passes the address of g_uiReturnString so the DLL can write the new string pointer
        ' into it; the size includes the terminating null. It is cleared first, or the DLL would
        ' release the string last returned, which the engine still holds.
        g_uiReturnString = 0
        CreateSingleString2(g_uiReturnString, Convert.ToUInt32(strFuncReturnValue.Length))
        ' Copies Length bytes of the ANSI text, including the trailing null, into the buffer just
        ' sized to that length; for "Earth" that is 6 bytes.
        CopyMemory(g_uiReturnString, strFuncReturnValue, Convert.ToUInt32(strFuncReturnValue.Length))
        ' The caller should pass this pointer back as OldStr on its next call so it gets released.
        Return g_uiReturnString
    End Function
End Class
