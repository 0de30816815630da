Imports System.Drawing.Printing

''' <summary>
''' A RichTextBox that lays its own text out on printed pages with managed drawing, as Mono has
''' no Windows messages to do it.
''' </summary>
Public Class RichTextBoxEx
    Inherits RichTextBox

    ''' <summary>
    ''' Draws the text from charFrom to charTo line by line, each line in its own font, inside the
    ''' page's margins (measureOnly draws nothing), and returns the first character that did not
    ''' fit. The page is laid out in points, which every Graphics places alike (Mono's printer takes
    ''' its default unit, 1/100 inch, for a point and would print past the paper's edge).
    ''' </summary>
    Public Function FormatRange(ByVal measureOnly As Boolean, ByVal e As PrintPageEventArgs, ByVal charFrom As Integer, ByVal charTo As Integer) As Integer
        e.Graphics.PageUnit = GraphicsUnit.Point
        Dim margins As Rectangle = e.MarginBounds
        Dim area As New RectangleF(margins.X * 0.72F, margins.Y * 0.72F, margins.Width * 0.72F, margins.Height * 0.72F)
        Dim all As String = Text
        Dim y As Single = area.Top
        Do While charFrom < charTo
            Dim lineEnd As Integer = all.IndexOf(vbLf, charFrom)
            If lineEnd < 0 OrElse lineEnd > charTo Then lineEnd = charTo
            [Select](charFrom, Math.Min(1, lineEnd - charFrom))
            Dim lineFont As Font = If(SelectionFont, Font)
            Dim height As Single = lineFont.GetHeight(e.Graphics)
            If y + height > area.Bottom AndAlso y > area.Top Then Exit Do
            If Not measureOnly Then
                e.Graphics.DrawString(all.Substring(charFrom, lineEnd - charFrom), lineFont, Brushes.Black, area.Left, y)
            End If
            y += height
            charFrom = lineEnd + 1
        Loop
        Return Math.Min(charFrom, charTo)
    End Function

    ''' <summary>Ends a print job: FormatRange keeps nothing between pages but the selection it moved.</summary>
    Public Sub FormatRangeDone()
        [Select](0, 0)
    End Sub

End Class
