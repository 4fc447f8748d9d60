' Small helpers that scale and halve sizes and points for drawing.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math

Module modHelpers

    ''' <summary>
    ''' CInt rounds half to even, so a width of 5 at zoom 1.5 (7.5) becomes 8, but 10.5 becomes 10.
    ''' </summary>
    Public Function Mult(ByVal sz As SizeF, ByVal zoomValue As Double) As SizeF
        Return New SizeF(CInt(sz.Width * zoomValue), CInt(sz.Height * zoomValue))
    End Function

    Public Function Mult(ByVal pt As PointF, ByVal zoomValue As Double) As PointF
        Return New PointF(CInt(pt.X * zoomValue), CInt(pt.Y * zoomValue))
    End Function

    ''' <summary>
    ''' Integer division truncates, so a width of 7 halves to 3.
    ''' </summary>
    Public Function HalfSz(ByVal sz As Size) As Size
        Return New Size(sz.Width \ 2, sz.Height \ 2)
    End Function

    ''' <summary>
    ''' Unlike Mult, this keeps fractions and takes a separate factor for each axis.
    ''' </summary>
    Public Function Scale(ByVal pt As PointF, ByVal x As Single, ByVal y As Single) As PointF
        Return New PointF(pt.X * x, pt.Y * y)
    End Function

End Module
