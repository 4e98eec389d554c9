''' <summary>
''' Status bar that lays its progress bar over one owner-drawn panel.
''' </summary>
Public Class ProgressStatus
    Inherits System.Windows.Forms.StatusBar

    Public progressBar As New ProgressBar    ' create a new progressbar
    Private _progressBar As Integer = -1     ' needed for the set and get

    Sub New()
        progressBar.Hide()
        MyBase.Controls.Add(progressBar)
    End Sub

    ''' <summary>
    ''' Panel index, -1 until set. An index outside Panels makes the setter throw.
    ''' </summary>
    Property setProgressBar() As Integer    ' here is the magic .. a property with elements for sub panels
        Get
            setProgressBar = _progressBar
        End Get
        Set(ByVal Value As Integer)
            _progressBar = Value
            MyBase.Panels.Item(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set
    End Property

    ''' <summary>
    ''' Runs only for OwnerDraw panels, so the bar follows that panel's bounds on each draw.
    ''' </summary>
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles MyBase.DrawItem  ' catch the OwnerDraw Event
        progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)  ' set progressBar position
        progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)  ' set progressBar size
        progressBar.Show()
    End Sub
End Class
