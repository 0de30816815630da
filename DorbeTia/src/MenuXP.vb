''' <summary>
''' Owner-drawn menu items: the image in a left margin, then the text; "-" is a separator. Checked
''' items without an image get a check mark, disabled ones grey text, hidden ones nothing.
''' </summary>
Public Class MenuXP

    ''' <summary>
    ''' Width in pixels of the left margin that holds submenu images and check marks; separator
    ''' lines also start at it.
    ''' </summary>
    Private Const ImageMargin As Integer = 24

    Public Shared Sub MeasureItem(ByVal e As MeasureItemEventArgs, ByVal Item As MenuItem)
        If Item.Text = "-" Then
            e.ItemHeight = 5
            e.ItemWidth = 0
        Else
            ' The "&" hotkey markers are removed before measuring because they are not drawn as
            ' characters.
            Dim size As SizeF = e.Graphics.MeasureString(Item.Text.Replace("&", ""), SystemInformation.MenuFont)
            ' Rows are at least 22 pixels high, or the text height plus 6 if that is more; for
            ' example, text 16 high gives 22 and text 18 high gives 24.
            e.ItemHeight = Math.Max(22, CInt(size.Height) + 6)
            ' Items on a MainMenu bar add only 4 pixels; submenu items add the margin plus 24, so
            ' text 60 wide gives 108.
            e.ItemWidth = CInt(size.Width) + If(TypeOf Item.Parent Is MainMenu, 4, ImageMargin + 24)
        End If
    End Sub

    Public Shared Sub DrawItem(ByVal e As DrawItemEventArgs, ByVal Item As MenuItem, ByVal Image As Image)
        If Not Item.Visible Then Exit Sub
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = e.Bounds
        Dim topLevel As Boolean = TypeOf Item.Parent Is MainMenu
        ' A disabled item is never drawn as selected, so it keeps the plain menu background.
        Dim selected As Boolean = (e.State And DrawItemState.Selected) <> 0 AndAlso Item.Enabled
        g.FillRectangle(If(selected, SystemBrushes.Highlight, SystemBrushes.Menu), r)
        If Item.Text = "-" Then
            g.DrawLine(SystemPens.ControlDark, r.Left + ImageMargin, r.Top + r.Height \ 2, r.Right, r.Top + r.Height \ 2)
            Exit Sub
        End If
        Dim textLeft As Integer = r.Left + If(topLevel, 2, ImageMargin + 4)
        If Not topLevel Then
            If Image IsNot Nothing Then
                ' The 16x16 image is centred vertically; a 22-pixel row puts it 3 pixels below the
                ' top.
                g.DrawImage(Image, r.Left + 4, r.Top + (r.Height - 16) \ 2, 16, 16)
            ElseIf Item.Checked Then
                ControlPaint.DrawMenuGlyph(g, r.Left + 4, r.Top + (r.Height - 16) \ 2, 16, 16, MenuGlyph.Checkmark)
            End If
        End If
        Dim format As New StringFormat
        format.LineAlignment = StringAlignment.Center
        ' Show underlines the letter after "&" instead of printing the ampersand.
        format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
        Dim brush As Brush = SystemBrushes.MenuText
        If Not Item.Enabled Then
            brush = SystemBrushes.GrayText
        ElseIf selected Then
            brush = SystemBrushes.HighlightText
        End If
        g.DrawString(Item.Text, SystemInformation.MenuFont, brush, New RectangleF(textLeft, r.Top, r.Right - textLeft, r.Height), format)
    End Sub

End Class
