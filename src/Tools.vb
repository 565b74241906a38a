Imports ERN.FileTypes
Imports Crisis.Geometry
Namespace Global.ModeloSimplificado
    ''' <summary>
    ''' The steps of the rapid flood-spreading model that the form's START handler runs. Grids are
    ''' 1-based (column x, row y, row 1 at Ylo); a value at or above 1.70141E+38 is blank and takes or
    ''' passes no water. With bolDegree the grid's x and y are degrees.
    ''' </summary>
    Public Module Tools
        Friend Const NULO As Single = 1.70141E+38F
        Private Const METROS_GRADO As Double = 111320
        ' Metres: a lake cell's surface, ground plus a depth kept as Single, differs from its level by rounding.
        Private Const REDONDEO As Double = 0.00001
        ' The 8 neighbours in D8 code order: E, SE, S, SW, W, NW, N, NE (N is row + 1).
        Private ReadOnly DX8 As Integer() = {1, 1, 0, -1, -1, -1, 0, 1}
        Private ReadOnly DY8 As Integer() = {0, -1, -1, -1, 0, 1, 1, 1}

        ''' <summary>A water body filled by SPILL: its cells, the cells bordering them and its outflow point.</summary>
        Public Class DATA
            Public WATERBODY As List(Of PointType)
            Public EDGE As List(Of PointType)
            Public OUT As List(Of PointType)
        End Class

        ''' <summary>Sets the cell blank.</summary>
        Public Function InsertaNulo(x As Integer, y As Integer, grid As ModGRN) As ModGRN
            grid.SetZValue(x, y, NULO)
            Return grid
        End Function

        ''' <summary>
        ''' Tilts each connected set of equal cells that holds flat cells (no lower neighbour, one of
        ''' equal elevation): a cell rises by corr per step within the set from the nearest cell that
        ''' drains it, or, with none, from the set's first cell in scan order, which stays a pit.
        ''' </summary>
        Public Function REMOVEFLATZONE(dem As ModGRN, corr As Single, bolDegree As Boolean) As ModGRN
            Dim res As ModGRN = Nuevo(dem)
            Dim visto(dem.Nx, dem.Ny) As Boolean
            For y = 1 To dem.Ny
                For x = 1 To dem.Nx
                    res.SetZValue(x, y, dem.GetZ(x, y))
                Next
            Next
            For y = 1 To dem.Ny
                For x = 1 To dem.Nx
                    Dim z As Single = dem.GetZ(x, y)
                    If visto(x, y) OrElse z >= NULO OrElse MasPendiente(dem, x, y, bolDegree) >= 0 Then Continue For
                    Dim igual As Func(Of Integer, Integer, Boolean) = Function(cx, cy) dem.GetZ(cx, cy) = z
                    Dim conjunto As List(Of Integer()) = Pasos(dem, {New Integer() {x, y}}, igual)
                    Dim drenan As List(Of Integer()) = conjunto.Where(Function(c) MasPendiente(dem, c(0), c(1), bolDegree) >= 0).ToList()
                    If drenan.Count = 0 Then drenan.Add(conjunto(0))
                    For Each c In Pasos(dem, drenan, igual)
                        visto(c(0), c(1)) = True
                        res.SetZValue(c(0), c(1), z + corr * c(2))
                    Next
                Next
            Next
            Return res
        End Function

        ''' <summary>D8 code toward the steepest neighbour; 256 where none is lower; blank where DEMWOF is.</summary>
        Public Function DETERMINISTIC8(demwof As ModGRN, bolDegree As Boolean) As ModGRN
            Dim d8 As ModGRN = Nuevo(demwof)
            For y = 1 To demwof.Ny
                For x = 1 To demwof.Nx
                    If demwof.GetZ(x, y) >= NULO Then
                        InsertaNulo(x, y, d8)
                    Else
                        Dim k As Integer = MasPendiente(demwof, x, y, bolDegree)
                        d8.SetZValue(x, y, If(k < 0, 256, 1 << k))
                    End If
                Next
            Next
            Return d8
        End Function

        ''' <summary>Every non-blank cell as (column, row, elevation), highest first, ties in scan order.</summary>
        Public Function UPDOWN(demwof As ModGRN) As List(Of PointType)
            Dim puntos As New List(Of PointType)
            For y = 1 To demwof.Ny
                For x = 1 To demwof.Nx
                    If demwof.GetZ(x, y) < NULO Then puntos.Add(Punto(demwof, x, y))
                Next
            Next
            Return puntos.OrderByDescending(Function(p) p.z).ToList()
        End Function

        ''' <summary>
        ''' The input's water depth on DEMWOF's nodes: type 1 (volume) divided by the cell area, type 2
        ''' (depth) as is, type 0 none. Blank input counts 0.
        ''' </summary>
        Public Function ExtraerH(input As ModGRN, demwof As ModGRN, inputType As Integer, bolDegree As Boolean) As ModGRN
            Dim h As ModGRN = Nuevo(demwof)
            For y = 1 To demwof.Ny
                For x = 1 To demwof.Nx
                    If demwof.GetZ(x, y) >= NULO Then
                        InsertaNulo(x, y, h)
                        Continue For
                    End If
                    Dim v As Double = input.GetZValue(demwof.GetCoordinates(x, y), TipoInterpolacion.Negative)
                    If v >= NULO Or inputType = 0 Then v = 0
                    If inputType = 1 Then v = v / Area(demwof, y, bolDegree)
                    h.SetZValue(x, y, v)
                Next
            Next
            Return h
        End Function

        ''' <summary>
        ''' Manning depth of a unit discharge, h = (n / sqrt(S))^(3/5), over the slopes to the lower
        ''' neighbours: their minimum (flag 1), mean (2) or maximum (3); 0 for flag 0, no lower
        ''' neighbour or blank n.
        ''' </summary>
        Public Function TCRIT(demwof As ModGRN, manning As ModGRN, flag As Integer, bolDegree As Boolean) As ModGRN
            Dim t As ModGRN = Nuevo(demwof)
            For y = 1 To demwof.Ny
                For x = 1 To demwof.Nx
                    Dim n As Single = manning.GetZ(x, y)
                    Dim h As List(Of Double) = Pendientes(demwof, x, y, bolDegree).Where(Function(s) s > 0).Select(Function(s) (n / Math.Sqrt(s)) ^ 0.6).ToList()
                    If flag = 0 Or n >= NULO Or h.Count = 0 Then Continue For
                    t.SetZValue(x, y, If(flag = 1, h.Min(), If(flag = 2, h.Average(), h.Max())))
                Next
            Next
            Return t
        End Function

        ''' <summary>
        ''' One step of the path. A lake cell (code 3.. or 4..) with new water is re-coded 4.. and gives
        ''' True; a pit (code 2) with water gives True; any other cell passes its water to its steepest
        ''' neighbour, keeps the depth passed in DEMO0 and becomes code 1.
        ''' </summary>
        Public Function ACUPTODOW(waterBody As ModGRN, hmax As ModGRN, demo0 As ModGRN, demwof As ModGRN, yc As ModGRN, x As Integer, y As Integer, bolDegree As Boolean) As Boolean
            Dim codigo As String = CInt(waterBody.GetZ(x, y)).ToString()
            Dim h As Single = hmax.GetZ(x, y)
            If EsLago(waterBody, x, y) Then
                If h <= demo0.GetZ(x, y) Then Return False
                waterBody.SetZValue(x, y, "4" & codigo.Substring(1))
                Return True
            End If
            If h <= 0 Then Return False
            Dim k As Integer = MasPendiente(demwof, x, y, bolDegree)
            If codigo = "2" Or k < 0 Then Return True
            Dim vx As Integer = x + DX8(k), vy As Integer = y + DY8(k)
            hmax.SetZValue(vx, vy, hmax.GetZ(vx, vy) + h * Area(demwof, y, bolDegree) / Area(demwof, vy, bolDegree))
            hmax.SetZValue(x, y, 0)
            demo0.SetZValue(x, y, Math.Max(demo0.GetZ(x, y), h))
            waterBody.SetZValue(x, y, 1)
            Return False
        End Function

        ''' <summary>The cell reached by steepest descent from decoup's last point: a pit or a lake cell.</summary>
        Public Function SEEKFN(waterBody As ModGRN, demwof As ModGRN, decoup As List(Of PointType)) As List(Of PointType)
            Dim x As Integer = decoup.Last.x, y As Integer = decoup.Last.y
            Dim k As Integer = MasPendiente(demwof, x, y, False)
            Do Until waterBody.GetZ(x, y) = 2 OrElse EsLago(waterBody, x, y) OrElse k < 0
                x += DX8(k)
                y += DY8(k)
                k = MasPendiente(demwof, x, y, False)
            Loop
            Return New List(Of PointType) From {Punto(demwof, x, y)}
        End Function

        ''' <summary>The cells of the latest water body in flooding that holds the point's cell.</summary>
        Public Function WATERBODYRL(hmax As ModGRN, waterBody As ModGRN, demwof As ModGRN, flooding As List(Of DATA), point As PointType, bolDegree As Boolean) As List(Of PointType)
            Return New List(Of PointType)(flooding.Last(Function(d) d.WATERBODY.Any(Function(p) p.x = point.x And p.y = point.y)).WATERBODY)
        End Function

        ''' <summary>
        ''' Fills a lake from the seed cells with the water on them. The lake takes its lowest
        ''' unmarked neighbour while its level rises over it; a neighbour below the lake's highest
        ''' ground lies past the crest, and water over the crest spills onto it, the one OUT point.
        ''' HMAX of the lake's cells becomes their depth under the level. With no water on the seeds
        ''' the three lists are Nothing.
        ''' </summary>
        Public Function SPILL(hmax As ModGRN, waterBody As ModGRN, demwof As ModGRN, decoup As List(Of PointType), flooding As List(Of DATA), uxx(,) As Byte, yini As Single, bolDegree As Boolean) As DATA
            Dim lago As New List(Of Integer())
            Dim volumen As Double = 0, cresta As Double = Double.MinValue
            For Each p In decoup
                If uxx(p.x, p.y) = 0 Then
                    uxx(p.x, p.y) = 1
                    lago.Add({p.x, p.y})
                    volumen += hmax.GetZ(p.x, p.y) * Area(demwof, p.y, bolDegree)
                    cresta = Math.Max(cresta, demwof.GetZ(p.x, p.y))
                End If
            Next
            Dim res As New DATA
            If volumen <= 0 Then Return res
            Dim superficie As Func(Of Integer, Integer, Double) = Function(x, y) CDbl(demwof.GetZ(x, y)) + If(EsLago(waterBody, x, y), hmax.GetZ(x, y), 0)
            Dim nivel As Double
            Dim salida As Integer() = Nothing
            Do
                nivel = NivelDe(demwof, lago, volumen, bolDegree)
                Dim c As Integer() = Nothing
                Dim sc As Double = Double.MaxValue
                For Each p In lago
                    For k = 0 To 7
                        Dim x As Integer = p(0) + DX8(k), y As Integer = p(1) + DY8(k)
                        If Not Dentro(demwof, x, y) OrElse uxx(x, y) <> 0 Then Continue For
                        Dim s As Double = superficie(x, y)
                        If s < sc Then
                            c = {x, y}
                            sc = s
                        End If
                    Next
                Next
                If c Is Nothing Then Exit Do
                If sc < cresta - REDONDEO Then
                    If nivel > cresta Then
                        nivel = cresta
                        Dim guardado As Double = lago.Sum(Function(p) Math.Max(0, cresta - demwof.GetZ(p(0), p(1))) * Area(demwof, p(1), bolDegree))
                        hmax.SetZValue(c(0), c(1), hmax.GetZ(c(0), c(1)) + (volumen - guardado) / Area(demwof, c(1), bolDegree))
                        salida = c
                    End If
                    Exit Do
                End If
                If nivel <= sc Then Exit Do
                uxx(c(0), c(1)) = 1
                lago.Add(c)
                volumen += hmax.GetZ(c(0), c(1)) * Area(demwof, c(1), bolDegree)
                cresta = Math.Max(cresta, sc)
            Loop
            For Each p In lago
                hmax.SetZValue(p(0), p(1), Math.Max(0, nivel - demwof.GetZ(p(0), p(1))))
            Next
            res.WATERBODY = lago.Where(Function(p) hmax.GetZ(p(0), p(1)) > 0).Select(Function(p) Punto(demwof, p(0), p(1))).OrderBy(Function(p) p.z).ToList()
            Dim celdas As New HashSet(Of Integer)(res.WATERBODY.Select(Function(p) Clave(demwof, p.x, p.y)))
            res.EDGE = New List(Of PointType)
            For Each p In res.WATERBODY
                For k = 0 To 7
                    Dim x As Integer = p.x + DX8(k), y As Integer = p.y + DY8(k)
                    If Dentro(demwof, x, y) AndAlso celdas.Add(Clave(demwof, x, y)) Then res.EDGE.Add(Punto(demwof, x, y))
                Next
            Next
            res.OUT = New List(Of PointType)
            If salida IsNot Nothing Then res.OUT.Add(Punto(demwof, salida(0), salida(1)))
            Return res
        End Function

        ''' <summary>DEMO0 takes HMAX on each listed cell.</summary>
        Public Function HM(demo0 As ModGRN, hmax As ModGRN, waterBody As List(Of PointType)) As ModGRN
            For Each p In waterBody
                demo0.SetZValue(p.x, p.y, hmax.GetZ(p.x, p.y))
            Next
            Return demo0
        End Function

        ''' <summary>On cells that water passed over (code 1) DEMO0 is limited to Tcrit.</summary>
        Public Function HMYC(waterBody As ModGRN, tcrit As ModGRN, demo0 As ModGRN) As ModGRN
            For y = 1 To demo0.Ny
                For x = 1 To demo0.Nx
                    If waterBody.GetZ(x, y) = 1 Then demo0.SetZValue(x, y, Math.Min(demo0.GetZ(x, y), tcrit.GetZ(x, y)))
                Next
            Next
            Return demo0
        End Function

        ''' <summary>
        ''' Writes the checked grids into folder path: H_name.grd (DEMO0), HMAX_name.grd (DEMO0 with
        ''' depths below facHmax as 0) and WL_name.grd (DEMWOF + DEMO0 where wet, blank elsewhere).
        ''' </summary>
        Public Sub SAVEGRD(hmaxFlag As Boolean, wlFlag As Boolean, hFlag As Boolean, demo0 As ModGRN, hmax As ModGRN, fraccion As ModGRN, demwof As ModGRN, data As DATA, path As String, name As String, facHmax As Single)
            Dim profundidad As ModGRN = Nuevo(demo0), nivel As ModGRN = Nuevo(demo0)
            For y = 1 To demo0.Ny
                For x = 1 To demo0.Nx
                    Dim h As Single = demo0.GetZ(x, y)
                    profundidad.SetZValue(x, y, If(h < facHmax, 0, h))
                    nivel.SetZValue(x, y, If(h > 0, demwof.GetZ(x, y) + h, NULO))
                Next
            Next
            If hFlag Then demo0.WriteToFile(path & "\H_" & name & ".grd", VersionesGRNSoportadas.Surfer7_ASCII)
            If hmaxFlag Then profundidad.WriteToFile(path & "\HMAX_" & name & ".grd", VersionesGRNSoportadas.Surfer7_ASCII)
            If wlFlag Then nivel.WriteToFile(path & "\WL_" & name & ".grd", VersionesGRNSoportadas.Surfer7_ASCII)
        End Sub

        ' A new grid of all zeros on the grid's nodes.
        Private Function Nuevo(grid As ModGRN) As ModGRN
            Return New ModGRN(Enumeraciones.TipoVariable.subTipoDoubleSimple, grid.Nx, grid.Ny, grid.Xlo, grid.Xhi, grid.Ylo, grid.Yhi, 0, 0)
        End Function

        Private Function Punto(grid As ModGRN, x As Integer, y As Integer) As PointType
            Return New PointType With {.x = x, .y = y, .z = grid.GetZ(x, y)}
        End Function

        Private Function Clave(grid As ModGRN, x As Integer, y As Integer) As Integer
            Return y * (grid.Nx + 2) + x
        End Function

        ' Lake codes are "3" or "4" followed by the pass number.
        Private Function EsLago(waterBody As ModGRN, x As Integer, y As Integer) As Boolean
            Dim codigo As String = CInt(waterBody.GetZ(x, y)).ToString()
            Return codigo(0) = "3" Or codigo(0) = "4"
        End Function

        ' Inside the grid and not blank.
        Private Function Dentro(grid As ModGRN, x As Integer, y As Integer) As Boolean
            Return x >= 1 AndAlso x <= grid.Nx AndAlso y >= 1 AndAlso y <= grid.Ny AndAlso grid.GetZ(x, y) < NULO
        End Function

        ' Cell size in metres (dx, dy) on row y; degrees are 111,320 m, x times cos(latitude).
        Private Function Tamano(grid As ModGRN, y As Integer, bolDegree As Boolean) As Double()
            Dim dx As Double = (grid.Xhi - grid.Xlo) / (grid.Nx - 1)
            Dim dy As Double = (grid.Yhi - grid.Ylo) / (grid.Ny - 1)
            If Not bolDegree Then Return {dx, dy}
            Return {dx * METROS_GRADO * Math.Cos((grid.Ylo + (y - 1) * dy) * Math.PI / 180), dy * METROS_GRADO}
        End Function

        Private Function Area(grid As ModGRN, y As Integer, bolDegree As Boolean) As Double
            Dim d As Double() = Tamano(grid, y, bolDegree)
            Return d(0) * d(1)
        End Function

        ' Slope to each neighbour in D8 code order, 0 where the neighbour is blank, outside or not lower.
        Private Function Pendientes(dem As ModGRN, x As Integer, y As Integer, bolDegree As Boolean) As Double()
            Dim d As Double() = Tamano(dem, y, bolDegree)
            Dim s(7) As Double
            For k = 0 To 7
                If Dentro(dem, x + DX8(k), y + DY8(k)) Then
                    Dim distancia As Double = Math.Sqrt((DX8(k) * d(0)) ^ 2 + (DY8(k) * d(1)) ^ 2)
                    s(k) = Math.Max(0, (CDbl(dem.GetZ(x, y)) - dem.GetZ(x + DX8(k), y + DY8(k))) / distancia)
                End If
            Next
            Return s
        End Function

        ' D8 index of the steepest lower neighbour, -1 when none is lower.
        Private Function MasPendiente(dem As ModGRN, x As Integer, y As Integer, bolDegree As Boolean) As Integer
            Dim s As Double() = Pendientes(dem, x, y, bolDegree)
            Dim k As Integer = Array.IndexOf(s, s.Max())
            Return If(s(k) > 0, k, -1)
        End Function

        ' The water level that holds the volume over the lake's cells.
        Private Function NivelDe(dem As ModGRN, lago As List(Of Integer()), volumen As Double, bolDegree As Boolean) As Double
            Dim orden As List(Of Integer()) = lago.OrderBy(Function(p) dem.GetZ(p(0), p(1))).ToList()
            Dim areas As Double = 0, suma As Double = 0, l As Double
            For i = 0 To orden.Count - 1
                Dim a As Double = Area(dem, orden(i)(1), bolDegree)
                areas += a
                suma += dem.GetZ(orden(i)(0), orden(i)(1)) * a
                l = (volumen + suma) / areas
                If i = orden.Count - 1 OrElse l <= dem.GetZ(orden(i + 1)(0), orden(i + 1)(1)) Then Exit For
            Next
            Return l
        End Function

        ' Breadth-first steps from the start cells over the non-blank cells that admite accepts, as
        ' {x, y, steps} in the order reached.
        Private Function Pasos(grid As ModGRN, inicio As IEnumerable(Of Integer()), admite As Func(Of Integer, Integer, Boolean)) As List(Of Integer())
            Dim cola As New List(Of Integer())
            Dim vistos As New HashSet(Of Integer)
            For Each c In inicio
                If vistos.Add(Clave(grid, c(0), c(1))) Then cola.Add({c(0), c(1), 0})
            Next
            Dim i As Integer = 0
            Do While i < cola.Count
                For k = 0 To 7
                    Dim x As Integer = cola(i)(0) + DX8(k), y As Integer = cola(i)(1) + DY8(k)
                    If Dentro(grid, x, y) AndAlso admite(x, y) AndAlso vistos.Add(Clave(grid, x, y)) Then cola.Add({x, y, cola(i)(2) + 1})
                Next
                i += 1
            Loop
            Return cola
        End Function
    End Module
End Namespace
