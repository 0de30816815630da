Public Class TransparentLabel
    Inherits Label

    ''' <summary>
    ''' i must be a valid index into Image.
    ''' </summary>
    Public Sub New(ByVal Image As ImageList, ByVal i As Integer)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.Location = New Point(5, 5)
        ' Transparent sizes its bitmap, scan and region from Width and Height, so these must be
        ' set first.
        Me.Width = 32 : Me.Height = 32
        Transparent(Image, i)
        Me.ImageList = Image
        Me.ImageIndex = i
    End Sub
    Private Sub Transparent(ByVal Image As ImageList, ByVal i As Integer)
        ''  Create Bitmap
        Dim bitMap As New Bitmap(Me.Width, Me.Height)
        Dim bitMapGRFX As Graphics = Graphics.FromImage(bitMap)
        ' Set the Bitmap Background Color
        Using brush As New SolidBrush(Color.DeepPink)
            bitMapGRFX.FillRectangle(brush, New Rectangle(0, 0, Me.Width, Me.Height))
        End Using
        ' Draw the Control mask; Images(i) gives a new copy of the image on each call.
        Using mask As System.Drawing.Image = Image.Images(i)
            bitMapGRFX.DrawImage(mask, 0, 0)
        End Using

        ' Copy pixel containing the color
        ' Allocate a path for input.
        Dim transPath As New Drawing2D.GraphicsPath()

        ' Create transparent Graphics Path.
        Dim x, y As Int16
        For x = 0 To Me.Width - 1
            For y = 0 To Me.Height - 1
                If bitMap.GetPixel(x, y).ToArgb() = _
                        Color.DeepPink.ToArgb() Then
                    ' Each key-colored pixel adds a 1x1 square, so a 32x32 scan adds at most 1024.
                    transPath.AddRectangle( _
                        New Rectangle(x, y, 1, 1))
                End If
            Next y
        Next x
        ''  Set bitMap with the ForeColor
        Using brush As New SolidBrush(Me.ForeColor)
            bitMapGRFX.FillRectangle(brush, New Rectangle(0, 0, Me.Width, Me.Height))
        End Using
        Using labelGRFX As Graphics = Me.CreateGraphics(), mask As System.Drawing.Image = Image.Images(i)
            labelGRFX.DrawImage(mask, 0, 0)
        End Using
        Dim labelRegion As New Region(New Rectangle(0, 0, Me.Width, Me.Height))

        ' Exclude transparent path from rectangle region
        labelRegion.Exclude(transPath)
        Me.Region = labelRegion
        bitMap.Dispose()
        bitMapGRFX.Dispose()
    End Sub
    Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
        '' Redraw the label on ColorChange
        Me.Refresh()
        MyBase.OnForeColorChanged(e)
    End Sub
End Class
