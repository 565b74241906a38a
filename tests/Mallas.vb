''' <summary>Small made-up grids for the tests.</summary>
Friend Module Mallas
    Friend Const NULO As Single = 1.70141E+38F

    ''' <summary>A grid of cell size d from (x0, y0): rows split by "/", row 1 first; "B" is blank.</summary>
    Friend Function Malla(d As Double, filas As String, Optional x0 As Double = 0, Optional y0 As Double = 0) As ModGRN
        Dim f As String()() = filas.Split("/"c).Select(Function(r) r.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToArray()
        Dim g As New ModGRN(Enumeraciones.TipoVariable.subTipoDoubleSimple, f(0).Length, f.Length, x0, x0 + (f(0).Length - 1) * d, y0, y0 + (f.Length - 1) * d, 0, 0)
        For y = 1 To g.Ny
            For x = 1 To g.Nx
                g.SetZValue(x, y, If(f(y - 1)(x - 1) = "B", NULO, Single.Parse(f(y - 1)(x - 1), CultureInfo.InvariantCulture)))
            Next
        Next
        Return g
    End Function

    ''' <summary>All cells, row 1 first.</summary>
    Friend Function Valores(g As ModGRN) As Single()
        Return Enumerable.Range(0, g.Nx * g.Ny).Select(Function(i) g.GetZ(i Mod g.Nx + 1, i \ g.Nx + 1)).ToArray()
    End Function
End Module
