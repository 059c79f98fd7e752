' Gives a form a rounded outline and paints a drop shadow along its bottom and right edges. The
' shadow is painted on the Graphics of a paint event. It also reads a grid column's name,
' returning an empty string instead of throwing.
Imports System.Drawing.Drawing2D
Public Class Class_Allgemein
    ''' <summary>
    ''' Builds a closed path of four straight edges joined by four quarter arcs of radius r and sets
    ''' it as the form's Region, so everything outside the path is clipped. It needs a
    ''' PaintEventArgs, so it is called from a Paint handler. For example, with width 400 and r 10,
    ''' curveSize is 20: the top edge runs from x 10 to 390, and the top-right arc sits in the 20x20
    ''' box at x 380.
    ''' </summary>
    Public Sub form_rounded_corners(ByVal f As Form, r As Integer, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' form runde ecken geben
        Dim rect As Rectangle = New Rectangle(0, 0, f.Width, f.Height - 70)
        Dim roundedRect As GraphicsPath = New GraphicsPath()
        Dim height As Integer = f.Height
        Dim width As Integer = f.Width
        Dim curveSize As Integer = r * 2

        ' 1 ----2
        ' |	    |
        ' |      |
        ' 8-----3
        '  7   4
        '   \ /
        '    6

        roundedRect.AddLine(r, 0, width - r, 0) ' oben-horizontal 1->2
        ' Start angle 270 with a 90 degree sweep turns from the top edge down into the right edge,
        ' which keeps the path continuous and clockwise.
        roundedRect.AddArc(width - curveSize, 0, curveSize, curveSize, 270, 90) ' oben-rechts 3
        roundedRect.AddLine(width, r, width, height - r) 'rechts-vertikal 3->4
        roundedRect.AddArc(width - curveSize, height - curveSize, curveSize, curveSize, 0, 90) 'unten-rechts 4->5
        roundedRect.AddLine(width - r, height, r, height) 'unten-horizontal 6
        roundedRect.AddArc(0, height - curveSize, curveSize, curveSize, 90, 90) '7 7->8
        roundedRect.AddLine(0, height - r, 0, r) '8
        roundedRect.AddArc(0, 0, curveSize, curveSize, 180, 90) ' oben-links 1

        ' The old region is kept and disposed only after the new one has been assigned, so the
        ' form never points at a disposed Region.
        Dim old_region As Region = f.Region
        f.Region = New Region(roundedRect)
        If Not IsNothing(old_region) Then old_region.Dispose()
        roundedRect.Dispose()
        ' With WhiteSmoke as the TransparencyKey, the WhiteSmoke squares painted below become
        ' see-through. This makes the shadow bands look as if they start offset from the corners.
        f.TransparencyKey = System.Drawing.Color.WhiteSmoke


        ' rechteck für schatteneffekt
        ' links-unten
        rect = New Rectangle(0, f.Height - voffset_schatten, voffset_schatten, f.Height)
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, rect)


        ' rechts-oben
        rect = New Rectangle(f.Width - voffset_schatten, 0, f.Width, voffset_schatten)
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, rect)

        ' unten h 
        rect = New Rectangle(voffset_schatten, f.Height - voffset_schatten, f.Width, f.Height)
        ' The DarkGray bands along the bottom and right edges, inset by voffset_schatten, form the
        ' visible shadow.
        e.Graphics.FillRectangle(Brushes.DarkGray, rect)

        ' rechts v
        rect = New Rectangle(f.Width - voffset_schatten, voffset_schatten, f.Width, f.Height)
        e.Graphics.FillRectangle(Brushes.DarkGray, rect)


    End Sub
    ''' <summary>
    ''' If the index is out of range or the grid cannot be read, the exception is swallowed and the
    ''' preset empty string is returned.
    ''' </summary>
    Public Function gridview_get_columname(ByVal xdatagridview As DataGridView, xcolumn As Integer) As String
        gridview_get_columname = ""
        Try
            gridview_get_columname = xdatagridview.Columns(xcolumn).Name
        Catch ex As Exception
        End Try
    End Function

End Class
