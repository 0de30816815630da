''' <summary>
''' A status bar that shows ProgressBar1 inside the owner-drawn panel whose index SetProgressBar
''' gives.
''' </summary>
Public Class ETStatusBar
    Inherits StatusBar

    Public ProgressBar1 As New ProgressBar
    Public SetProgressBar As Integer

    Public Sub New()
        Controls.Add(ProgressBar1)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal sbdievent As StatusBarDrawItemEventArgs)
        If Panels.IndexOf(sbdievent.Panel) = SetProgressBar Then ProgressBar1.Bounds = sbdievent.Bounds
        MyBase.OnDrawItem(sbdievent)
    End Sub

End Class
