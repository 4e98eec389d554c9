''' <summary>
''' The editor window: the moon list, the property grid, the engine viewport (PictureBox1) and the
''' camera buttons and menus whose flags the engine reads through Main.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CurrentPlanet.MainPlanet = PlanetDefault
        ' Room for the 100 moons that PlanetType.MoonCount allows.
        ReDim CurrentPlanet.Moons(99)
        ReDim CurrentPlanet.MoonTextures(99)
        ReDim CurrentPlanet.MoonBumpMaps(99)
        ReDim CurrentPlanet.MoonAtmosphereTextures(99)
        ReDim CurrentPlanet.MoonRingTextures(99)
        InitializeStatusBar()
        ComboBox1.Items.Add("Main Planet")
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Entry 0 is the main planet and entry n is Moons(n - 1); no entry chosen changes nothing.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex = 0 Then
            PropertyGrid1.SelectedObject = CurrentPlanet.MainPlanet
        ElseIf ComboBox1.SelectedIndex > 0 Then
            CurrentMoon = ComboBox1.SelectedIndex - 1
            PropertyGrid1.SelectedObject = CurrentPlanet.Moons(CurrentMoon)
        End If
        ' Repaints the values even when the same object is shown again, e.g. after the engine has set them.
        PropertyGrid1.Refresh()
    End Sub

    '--------------------------Camera Buttons-----------------------------
    ''' <summary>
    ''' A camera flag is 1 while its button is held down.
    ''' </summary>
    Private Sub Camera_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseDown, DownButton.MouseDown, LeftButton.MouseDown, RightButton.MouseDown, ZoomInButton.MouseDown, ZoomOutButton.MouseDown
        SetCamera(sender, 1)
    End Sub

    Private Sub Camera_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseUp, DownButton.MouseUp, LeftButton.MouseUp, RightButton.MouseUp, ZoomInButton.MouseUp, ZoomOutButton.MouseUp
        SetCamera(sender, 0)
    End Sub

    Private Sub SetCamera(ByVal button As Object, ByVal value As Integer)
        If button Is UpButton Then CameraUp = value
        If button Is DownButton Then CameraDown = value
        If button Is LeftButton Then CameraLeft = value
        If button Is RightButton Then CameraRight = value
        If button Is ZoomInButton Then CameraIn = value
        If button Is ZoomOutButton Then CameraOut = value
    End Sub

    '--------------------------File Menu-----------------------------
    Private Sub NewMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewMenu.Click
        NewFile = 1
    End Sub

    Private Sub OpenMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMenu.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            FileName = OpenFileDialog1.FileName
            OpenFile = 1
        End If
    End Sub

    Private Sub SaveMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMenu.Click
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            FileName = SaveFileDialog1.FileName
            SaveFile = 1
        End If
    End Sub

    '--------------------------Orbit Menu-----------------------------
    Private Sub ReAlignMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReAlignMenu.Click
        ReAlign = 1
    End Sub

    Private Sub PauseMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseMenu.Click
        PauseMenu.Checked = Not PauseMenu.Checked
        If PauseMenu.Checked Then
            Pause = 1
        Else
            Pause = 0
        End If
    End Sub
End Class
