' Stand-in for the maker's Crisis.Geometry library, which cannot be had: only the point type
' that the form and ModeloSimplificado.Tools use.
Namespace Crisis.Geometry
    ''' <summary>A point: grid column, row and elevation, or map coordinates and a cell value.</summary>
    Public Class PointType
        Public x As Double
        Public y As Double
        Public z As Double
    End Class
End Namespace
