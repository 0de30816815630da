''' <summary>The About dialog: program name, version and OK.</summary>
Public Class FrmAbout
    Inherits Form

    ''' <summary>
    ''' The OK button's DialogResult ends ShowDialog with OK, and AcceptButton lets Enter do the
    ''' same.
    ''' </summary>
    Public Sub New()
        Dim info As New Label
        info.Text = Application.ProductName & vbCrLf & "Version " & Application.ProductVersion
        info.TextAlign = ContentAlignment.MiddleCenter
        info.SetBounds(10, 10, 260, 60)
        Dim ok As New Button
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.SetBounds(100, 80, 80, 26)
        Controls.AddRange(New Control() {info, ok})
        AcceptButton = ok
        Text = "About " & Application.ProductName
        ' 280x116 leaves a 10-pixel border around the label (10 to 270) and below the button (80
        ' to 106).
        ClientSize = New Size(280, 116)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
    End Sub

End Class
