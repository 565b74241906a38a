' Stand-in for the maker's ERN.FileTypes library, which cannot be had: a grid that reads and
' writes Surfer ASCII (DSAA) files, with the members that the form and ModeloSimplificado.Tools use.
Namespace ERN.FileTypes
    Public Class Enumeraciones
        ''' <summary>The cell type a grid is made for. Only recorded.</summary>
        Public Enum TipoVariable
            subTipoDoubleSimple
            SubTipoShortInteger
        End Enum
    End Class

    ''' <summary>Grid file versions. Both are the Surfer ASCII grid (DSAA).</summary>
    Public Enum VersionesGRNSoportadas
        GOLDEN_GRAPHICS_SURFER = 0
        Surfer7_ASCII = 1
    End Enum

    Public Enum TipoInterpolacion
        ''' <summary>The node at or below the point on each axis.</summary>
        Negative
    End Enum

    ''' <summary>
    ''' A grid of Nx columns by Ny rows of Single values, column x and row y 1-based, row 1 at Ylo.
    ''' A value at or above 1.70141E+38 is blank.
    ''' </summary>
    Public Class ModGRN
        Private Const BLANK As Single = 1.70141E+38F
        Private ReadOnly tipo As Enumeraciones.TipoVariable
        Private z(,) As Single
        Public Nx, Ny As Integer
        Public Xlo, Xhi, Ylo, Yhi As Double

        ''' <summary>An empty grid, filled by ReadGRNFromFile.</summary>
        Public Sub New(tipo As Enumeraciones.TipoVariable)
            Me.tipo = tipo
        End Sub

        ''' <summary>A grid of nx by ny nodes from (xlo, ylo) to (xhi, yhi), all cells 0.</summary>
        Public Sub New(tipo As Enumeraciones.TipoVariable, nx As Integer, ny As Integer, xlo As Double, xhi As Double, ylo As Double, yhi As Double, zlo As Double, zhi As Double)
            Me.tipo = tipo
            Me.Nx = nx
            Me.Ny = ny
            Me.Xlo = xlo
            Me.Xhi = xhi
            Me.Ylo = ylo
            Me.Yhi = yhi
            ReDim z(nx - 1, ny - 1)
        End Sub

        ''' <summary>The maximum of the non-blank cells.</summary>
        Public ReadOnly Property Zhi As Single
            Get
                Return Llenas().Max()
            End Get
        End Property

        Private Function Llenas() As IEnumerable(Of Single)
            Return z.Cast(Of Single)().Where(Function(v) v < BLANK)
        End Function

        Public Function GetZ(x As Integer, y As Integer) As Single
            Return z(x - 1, y - 1)
        End Function

        Public Sub SetZValue(x As Integer, y As Integer, value As Single)
            z(x - 1, y - 1) = value
        End Sub

        Public Function GetCoordinates(x As Integer, y As Integer) As Crisis.Geometry.PointType
            Return New Crisis.Geometry.PointType With {.x = Xlo + (x - 1) * (Xhi - Xlo) / (Nx - 1), .y = Ylo + (y - 1) * (Yhi - Ylo) / (Ny - 1), .z = GetZ(x, y)}
        End Function

        ''' <summary>
        ''' The value of the node at or below the map point on each axis (a point on a node, within
        ''' rounding, takes that node); blank outside the grid.
        ''' </summary>
        Public Function GetZValue(point As Crisis.Geometry.PointType, interpolacion As TipoInterpolacion) As Single
            Dim x As Integer = Math.Floor((point.x - Xlo) / (Xhi - Xlo) * (Nx - 1) + 0.000001) + 1
            Dim y As Integer = Math.Floor((point.y - Ylo) / (Yhi - Ylo) * (Ny - 1) + 0.000001) + 1
            If x < 1 Or x > Nx Or y < 1 Or y > Ny Then Return BLANK
            Return GetZ(x, y)
        End Function

        Public Sub ReadGRNFromFile(path As String, version As VersionesGRNSoportadas)
            Dim t As String() = File.ReadAllText(path).Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim n As Double() = t.Skip(1).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
            Nx = n(0)
            Ny = n(1)
            Xlo = n(2)
            Xhi = n(3)
            Ylo = n(4)
            Yhi = n(5)
            ReDim z(Nx - 1, Ny - 1)
            For y = 1 To Ny
                For x = 1 To Nx
                    SetZValue(x, y, Math.Min(n(7 + (y - 1) * Nx + x), BLANK))
                Next
            Next
        End Sub

        Public Sub WriteToFile(path As String, version As VersionesGRNSoportadas)
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Dim valores As List(Of Single) = Llenas().ToList()
            Dim zlo As Single = If(valores.Any(), valores.Min(), BLANK)
            Dim lineas As New List(Of String) From {"DSAA", Nx & " " & Ny, Xlo.ToString("R", inv) & " " & Xhi.ToString("R", inv),
                Ylo.ToString("R", inv) & " " & Yhi.ToString("R", inv), zlo.ToString("R", inv) & " " & If(valores.Any(), valores.Max(), BLANK).ToString("R", inv)}
            For fila = 1 To Ny
                Dim y As Integer = fila
                lineas.Add(String.Join(" ", Enumerable.Range(1, Nx).Select(Function(x) Math.Min(GetZ(x, y), BLANK).ToString("R", inv))))
            Next
            File.WriteAllLines(path, lineas)
        End Sub
    End Class
End Namespace
