Imports ERN.FileTypes
Imports Crisis.Geometry
Imports ModeloSimplificado
Imports System.IO
Public Class Flood
    ''' <summary>
    ''' Runs the whole model. Terrain, roughness, DEMWOF, D8, YcMAX and the UPDOWN path are prepared
    ''' once. Each listed input is then flooded in turn, its grids are saved and its maximum depth
    ''' is logged.
    ''' </summary>
    Private Sub START_BTN_Click(sender As Object, e As EventArgs) Handles START_BTN.Click
        'Variables
        Dim DEM, Entrada, Mannings, fraccionIntegrada As New ERN.FileTypes.ModGRN(Enumeraciones.TipoVariable.subTipoDoubleSimple)
        Dim Dem2D8, Tcrit As ERN.FileTypes.ModGRN

        ' Both grids must be Surfer 7 ASCII. The working grids below take DEM's extent and cell
        ' count.
        DEM.ReadGRNFromFile(DEM_TBX.Text, VersionesGRNSoportadas.Surfer7_ASCII)
        Mannings.ReadGRNFromFile(MANNING_TBX.Text, VersionesGRNSoportadas.Surfer7_ASCII)
        'Factores de correcion de sim_id
        Dim Yini As Single = 0

        ' The implicit String-to-Single conversion uses the current culture. Non-numeric text
        ' throws before any grid is written.
        Dim CORR As Single = FAC_CORR_TBX.Text

        Dim FAC_HMAX As Single = FAC_HMAX_TBX.Text 'Factor de correccion de aflacimiento
        Dim HMAX_FLAG, H_FLAG, WL_FLAG As Boolean
        HMAX_FLAG = False
        H_FLAG = False
        WL_FLAG = False
        'Seleccion del tipo de salida
        If (HMAX_CBTN.Checked = True) Then
            HMAX_FLAG = True
        End If
        'Seleccion del Inputtype
        If (H_CBTN.Checked = True) Then
            H_FLAG = True
        End If

        If (WL_CBTN.Checked = True) Then
            WL_FLAG = True
        End If

        Dim INPUTTYP As Integer = 0
        ' If both boxes are checked the later test wins, so Depth (2) overrides Volume (1).
        ' Neither checked gives 0.
        If (Volumen_CBTN.Checked = True) Then
            INPUTTYP = 1
        End If
        If (Tirante_CBTN.Checked = True) Then
            INPUTTYP = 2
        End If
        'Seleccion del coordinate type
        Dim bolDegree As Boolean = False
        If (Metros_CBTN.Checked = True) Then
            bolDegree = False
        End If

        ' Degrees wins if both boxes are checked. Neither checked means meters.
        If (Grados_CBTN.Checked = True) Then
            bolDegree = True
        End If
        Dim MODEPAT As String = SAVE_TBX.Text
        Dim MAX_FLAG As Integer = 0
        ' Maximum (3) overrides Mean (2), which overrides Minimum (1). None checked gives 0, which
        ' is passed to TCRIT as is.
        If (Yc_Min_CBTN.Checked = True) Then
            MAX_FLAG = 1
        End If
        If (Yc_Mean_CBTN.Checked = True) Then
            MAX_FLAG = 2
        End If
        If (Yc_Max_CBTN.Checked = True) Then
            MAX_FLAG = 3
        End If

        ' Inicializamos el grid de cuencas del WaterBody
        Dim WaterBody, PosicionUPDOWN As ERN.FileTypes.ModGRN
        WaterBody = New ERN.FileTypes.ModGRN(Enumeraciones.TipoVariable.SubTipoShortInteger, DEM.Nx, DEM.Ny, DEM.Xlo, DEM.Xhi, DEM.Ylo, DEM.Yhi, 1.2E+27, -1.2E+27)
        PosicionUPDOWN = New ERN.FileTypes.ModGRN(Enumeraciones.TipoVariable.SubTipoShortInteger, DEM.Nx, DEM.Ny, DEM.Xlo, DEM.Xhi, DEM.Ylo, DEM.Yhi, 1.2E+27, -1.2E+27)
        Dim DEMWOF As ERN.FileTypes.ModGRN

        ' Flat zones are removed before D8 is derived. All later steps use DEMWOF, not the raw
        ' DEM.
        DEMWOF = ModeloSimplificado.Tools.REMOVEFLATZONE(DEM, CORR, bolDegree)
        Dem2D8 = ModeloSimplificado.Tools.DETERMINISTIC8(DEMWOF, bolDegree)
        ' The folder in SAVE_TBX must already exist, and these are the first files written to it.
        DEMWOF.WriteToFile(MODEPAT & "\DEMWOF.grd", VersionesGRNSoportadas.GOLDEN_GRAPHICS_SURFER)
        Dem2D8.WriteToFile(MODEPAT & "\D8.grd", VersionesGRNSoportadas.GOLDEN_GRAPHICS_SURFER)

        Dim YcMAX As New ERN.FileTypes.ModGRN(Enumeraciones.TipoVariable.subTipoDoubleSimple, DEMWOF.Nx, DEMWOF.Ny, DEMWOF.Xlo, DEMWOF.Xhi, DEMWOF.Ylo, DEMWOF.Yhi, 1.2E+27, -1.2E+27)

        ' YcMAX takes the Manning value at each DEMWOF cell's coordinates. Cells blank in either
        ' grid, with a value at or above 1.70141E+38, are set null.
        For yy = 1 To DEMWOF.Ny

            For xx = 1 To DEMWOF.Nx

                Dim coordenadas As Crisis.Geometry.PointType
                coordenadas = DEMWOF.GetCoordinates(xx, yy)
                Dim Zdemwof As Single = DEMWOF.GetZ(xx, yy)
                If Zdemwof >= ModeloSimplificado.Tools.NULO Then
                    YcMAX = ModeloSimplificado.Tools.InsertaNulo(xx, yy, YcMAX)
                Else
                    Dim YC0 As Single = Mannings.GetZValue(coordenadas, TipoInterpolacion.Negative)
                    If YC0 >= ModeloSimplificado.Tools.NULO Then 'Element nodata
                        YcMAX = ModeloSimplificado.Tools.InsertaNulo(xx, yy, YcMAX)
                    Else
                        YcMAX.SetZValue(xx, yy, YC0)
                    End If

                End If

            Next
        Next
        'OBTENGO CAMINO MINIMO ASCENDENTE AGUAS ABAJO (ruta mínimo valor)

        Dim PuntosUPDOWN As List(Of PointType) = ModeloSimplificado.Tools.UPDOWN(DEMWOF)
        ' Store each cell's position on the UPDOWN path in PosicionUPDOWN, 0 for the first point.
        ' Later lookups of an outflow point's path index read it back from here.
        Dim indice As Integer = 0
        For Each punto In PuntosUPDOWN
            PosicionUPDOWN.SetZValue(punto.x, punto.y, indice)
            indice = indice + 1
        Next

        ' Yini is the elevation of the last path point, handed to SPILL. An empty path throws
        ' here.
        Yini = PuntosUPDOWN(PuntosUPDOWN.Count - 1).z

        'Leo lista de ficheros de entrada

        Dim objStreamReader_In As StreamReader = New StreamReader(LISTRAIN_TBX.Text)

        ' The log is named after the list file up to its first dot, e.g. "List_IN.txt" gives
        ' "List_IN_HMAX.txt". A name such as "list.v2.txt" is cut to "list".
        Dim arr_path_LIST As String() = LISTRAIN_TBX.Text.Split("\")
        Dim arr_nombre_LIST As String() = arr_path_LIST.Last.Split(".")

        Dim LIST_IN As New List(Of String)

        ' Every line, blank ones included, is taken as one input grid path.
        Do While (objStreamReader_In.EndOfStream <> True)

            Dim line As String = objStreamReader_In.ReadLine

            LIST_IN.Add(line)

        Loop
        objStreamReader_In.Close()

        Using objStreamWriter As StreamWriter = New StreamWriter(MODEPAT & "\" & arr_nombre_LIST(0) & "_HMAX.txt")
        ' Tcrit depends only on terrain, roughness and the Yc choice, so it is computed once and
        ' shared by all inputs.
        Tcrit = ModeloSimplificado.Tools.TCRIT(DEMWOF, YcMAX, MAX_FLAG, bolDegree)

        For Each iPath As String In LIST_IN
            Dim arr_path As String() = iPath.Split("\")
            Dim arr_nombre As String() = arr_path.Last.Split(".")

            ' NOMFIch is the text after the last underscore of the file name without extension,
            ' e.g. "P_storm_A.grd" gives "A". It names this input's grids and keys its log line,
            ' so inputs with the same suffix share a key.
            Dim arr_nombre_fecha As String() = arr_nombre(0).Split("_")
            Dim NOMFIch As String = arr_nombre_fecha.Last

            ' Entrada is reused, so each read replaces the previous input.
            Entrada.ReadGRNFromFile(iPath, VersionesGRNSoportadas.GOLDEN_GRAPHICS_SURFER)

            Dim HMAX As ERN.FileTypes.ModGRN
            ' DEMO0 starts empty for each input, so depths from one input never carry into the
            ' next.
            Dim DEMO0 As New ERN.FileTypes.ModGRN(Enumeraciones.TipoVariable.subTipoDoubleSimple, DEMWOF.Nx, DEMWOF.Ny, DEMWOF.Xlo, DEMWOF.Xhi, DEMWOF.Ylo, DEMWOF.Yhi, 1.2E+27, -1.2E+27)


            HMAX = ModeloSimplificado.Tools.ExtraerH(Entrada, DEMWOF, INPUTTYP, bolDegree)

            ' An HMAX maximum of 0 means the input carries no water. It is skipped and gets no
            ' line in the log.
            If HMAX.Zhi = 0 Then
                Continue For
            End If

            Dim ContIni As Integer = 0
            Dim INSIDE As Boolean = False
            Dim decout As Integer = 0
            Dim FLOODING As New List(Of Tools.DATA)
            Dim DECOUP As New List(Of PointType)
            Dim OUTB As New List(Of PointType)
            ' WaterBody is reset for every input because earlier inputs left their 3n stamps in
            ' it. Cells whose D8 value is 256 start as 2, all others as 0.
            For yy = 1 To DEM.Ny

                For xx = 1 To DEM.Nx

                    Dim ZD8 As Single = Dem2D8.GetZ(xx, yy)

                    If ZD8 <> 256 Then
                        WaterBody.SetZValue(xx, yy, 0)
                    End If
                    If ZD8 = 256 Then
                        WaterBody.SetZValue(xx, yy, 2)

                    End If

                Next

            Next
            ' Each pass fills at most one water body. The loop ends only through an Exit Do, and
            ' each of those first writes the grids through SAVEGRD.
            Do

                Dim flooding2 As New Tools.DATA

                Dim UXX(,) As Byte
                ' ReDim bounds are inclusive, so UXX spans 0..Nx+1 by 0..Ny+1, a one-cell margin
                ' around the 1-based grid. It is recreated empty on every pass.
                ReDim UXX(DEM.Nx + 1, DEM.Ny + 1)

                ' CONDICIONES GENERALES (CONTINGENCIA)
                If ContIni = 0 Then
                    'PUNTOS DEL CAMINO MINIMO ABITRARIOS

                    For posicion = 0 To PuntosUPDOWN.Count

                        Dim coord As PointType = PuntosUPDOWN(posicion)


                        INSIDE = ModeloSimplificado.Tools.ACUPTODOW(WaterBody, HMAX, DEMO0, DEMWOF, YcMAX, coord.x, coord.y, bolDegree)

                        'Recorremos la totalidad del UPDOWN
                        'NUMERO MINIMO DECOUPLADOR(Fijo)
                        If posicion = PuntosUPDOWN.Count - 1 And INSIDE = False Then
                            'PARADA DE CONTINGENCIA
                            DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                            ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                            ' SALVAR COTAS
                            Exit Do
                        ElseIf INSIDE = True Then
                            'primer decoupling El punto j siempre es menor que el inicial por buscar el nin definitivo

                            decout = posicion
                            DECOUP.Add(coord)
                            'FLOOD FILLING
                            DECOUP = ModeloSimplificado.Tools.SEEKFN(WaterBody, DEMWOF, DECOUP)

                            flooding2 = ModeloSimplificado.Tools.SPILL(HMAX, WaterBody, DEMWOF, DECOUP, FLOODING, UXX, Yini, bolDegree)
                            ' SPILL returning no water body, edge or outflow list means nothing is
                            ' left to spill, so the current depths are finalised and saved.
                            If IsNothing(flooding2.WATERBODY) And IsNothing(flooding2.EDGE) And IsNothing(flooding2.OUT) Then

                                ' SALVAR COTAS
                                DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                Exit Do

                            End If

                            If Not IsNothing(flooding2.WATERBODY) And Not IsNothing(flooding2.EDGE) And Not IsNothing(flooding2.OUT) Then
                                FLOODING.Add(flooding2)
                                For Each celda As PointType In flooding2.WATERBODY ' pinto el waterboy por ordenador la utilidad para merlo y que no sea infinita es de 3 y en comp pien
                                    ' Cells of each accepted water body are stamped with "3"
                                    ' followed by the pass number. For example, pass 0 gives 30
                                    ' and pass 12 gives 312, so the first digit always stays 3.
                                    WaterBody.SetZValue(celda.x, celda.y, "3" & ContIni.ToString)
                                Next
                                ' Stop when this body was filled from the last path point and
                                ' spills nowhere. Otherwise its outflow points seed the next pass.
                                If (decout = PuntosUPDOWN.Count - 1 And flooding2.OUT.Count = 0) Or (IsNothing(flooding2) = True) Then
                                    'SALVAR COTAS
                                    'LA SEPARACION VA ( , )
                                    DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)
                                    DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                    ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)

                                    Exit Do
                                Else
                                    ' VACIO LISTA OUT PARA SELECCIONAR EL ULTIMO FLOOD
                                    OUTB.Clear()
                                    ' OUTB keeps only the latest body's outflow points. The next
                                    ' pass reads OUTB(0) to choose where to rescan.
                                    OUTB.AddRange(flooding2.OUT)
                                    ContIni = ContIni + 1
                                    'GENERO DEMO0 (para que funcione bien)
                                    DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)


                                End If
                                ' Leave the path scan after one accepted body, so the next pass
                                ' works on the updated DEMO0 and WaterBody.
                                Exit For
                            End If
                        End If

                    Next
                Else
                    'Settear el waterboDY en caso = 2
                    'CONDICIONES GENERALES
                    'Condiciones para seleccionar decoupling
                    'PREDECOUPLADO
                    If ContIni > 0 Then

                        If OUTB.Count > 0 Then

                            ' PosicionUPDOWN holds each cell's index on the UPDOWN path, so this
                            ' gives how far along the path the first outflow point lies. If that
                            ' point lies before the last decoupling point (decout), the scan
                            ' restarts at it. Otherwise the scan resumes at decout + 1.
                            Dim posicionOUT As Integer = PosicionUPDOWN.GetZ(OUTB(0).x, OUTB(0).y)
                            If posicionOUT < decout Then
                                For posicion = posicionOUT To PuntosUPDOWN.Count - 1

                                    Dim coord As PointType = PuntosUPDOWN(posicion)
                                    INSIDE = ModeloSimplificado.Tools.ACUPTODOW(WaterBody, HMAX, DEMO0, DEMWOF, YcMAX, coord.x, coord.y, bolDegree)
                                    'Recorremos la totalidad del UPDOWN
                                    'NUMERO MINIMO DECOUPLADOR(Fijo)
                                    If posicion = PuntosUPDOWN.Count - 1 And INSIDE = False Then
                                        'PARADA DE CONTINGENCIA
                                        DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                        ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                        Exit Do
                                    ElseIf INSIDE = True Then
                                        'primer decoupling El punto j siempre es menor que el inicial por buscar el nin definitivo
                                        'FOR LOS QUE YA HAN SIDO FLOODEDASD
                                        decout = posicion
                                        Dim codigo As Integer = WaterBody.GetZ(coord.x, coord.y)
                                        Dim flagSTR As String = codigo.ToString
                                        ' This method only writes codes 0, 2 and 3n, so a leading
                                        ' "4" comes from the Tools calls. Such a point is rebuilt
                                        ' from the recorded FLOODING list with WATERBODYRL instead
                                        ' of being seeded alone into SEEKFN. A negative code
                                        ' starts with "-" and takes the SEEKFN branch.
                                        If flagSTR(0) = "4" Then
                                            DECOUP.Clear()

                                            DECOUP = ModeloSimplificado.Tools.WATERBODYRL(HMAX, WaterBody, DEMWOF, FLOODING, coord, bolDegree)


                                        Else
                                            DECOUP.Clear()

                                            DECOUP.Add(coord)
                                            DECOUP = ModeloSimplificado.Tools.SEEKFN(WaterBody, DEMWOF, DECOUP)

                                        End If

                                        flooding2 = ModeloSimplificado.Tools.SPILL(HMAX, WaterBody, DEMWOF, DECOUP, FLOODING, UXX, Yini, bolDegree)

                                        If IsNothing(flooding2.WATERBODY) And IsNothing(flooding2.EDGE) And IsNothing(flooding2.OUT) Then

                                            ' SALVAR COTAS
                                            DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                            ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                            Exit Do

                                        End If

                                        If Not IsNothing(flooding2.WATERBODY) And Not IsNothing(flooding2.EDGE) And Not IsNothing(flooding2.OUT) Then
                                            FLOODING.Add(flooding2)
                                            For Each celda As PointType In flooding2.WATERBODY ' pinto el waterboy por ordenador la utilidad para merlo y que no sea infinita es de 3 y en comp pien
                                                WaterBody.SetZValue(celda.x, celda.y, "3" & ContIni.ToString)

                                            Next
                                            If (decout = PuntosUPDOWN.Count - 1 And flooding2.OUT.Count = 0) Or (IsNothing(flooding2) = True) Then
                                                'SALVAR COTAS
                                                'LA SEPARACION VA ( , )
                                                DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)
                                                DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                                ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)

                                                Exit Do
                                            Else
                                                ' VACIO LISTA OUT PARA SELECCIONAR EL ULTIMO FLOOD
                                                'LA LISTA OUT SIMPRE ES  UN PUNTO POR RECURRENCIA
                                                OUTB.Clear()
                                                OUTB.AddRange(flooding2.OUT)
                                                ContIni = ContIni + 1
                                                DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)

                                            End If
                                            Exit For
                                        End If
                                    End If

                                Next

                            ElseIf posicionOUT >= decout Then


                                For posicion = decout + 1 To PuntosUPDOWN.Count - 1

                                    Dim coord As PointType = PuntosUPDOWN(posicion)
                                    INSIDE = ModeloSimplificado.Tools.ACUPTODOW(WaterBody, HMAX, DEMO0, DEMWOF, YcMAX, coord.x, coord.y, bolDegree)
                                    'Recorremos la totalidad del UPDOWN
                                    'NUMERO MINIMO DECOUPLADOR(Fijo)
                                    If posicion = PuntosUPDOWN.Count - 1 And INSIDE = False Then
                                        'PARADA DE CONTINGENCIA
                                        DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                        ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                        Exit Do
                                    ElseIf INSIDE = True Then
                                        'primer decoupling El punto j siempre es menor que el inicial por buscar el nin definitivo
                                        'FOR LOS QUE YA HAN SIDO FLOODEDASD
                                        decout = posicion
                                        'FLAG DE LO QUE ES Z
                                        Dim codigo As Integer = WaterBody.GetZ(coord.x, coord.y)
                                        Dim flagSTR As String = codigo.ToString
                                        If flagSTR(0) = "4" Then
                                            DECOUP.Clear()

                                            DECOUP = ModeloSimplificado.Tools.WATERBODYRL(HMAX, WaterBody, DEMWOF, FLOODING, coord, bolDegree)


                                        Else
                                            DECOUP.Clear()

                                            DECOUP.Add(coord)
                                            DECOUP = ModeloSimplificado.Tools.SEEKFN(WaterBody, DEMWOF, DECOUP)

                                        End If

                                        flooding2 = ModeloSimplificado.Tools.SPILL(HMAX, WaterBody, DEMWOF, DECOUP, FLOODING, UXX, Yini, bolDegree)

                                        If IsNothing(flooding2.WATERBODY) And IsNothing(flooding2.EDGE) And IsNothing(flooding2.OUT) Then

                                            ' SALVAR COTAS
                                            DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                            ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                            Exit Do

                                        End If

                                        If Not IsNothing(flooding2.WATERBODY) And Not IsNothing(flooding2.EDGE) And Not IsNothing(flooding2.OUT) Then
                                            FLOODING.Add(flooding2)
                                            For Each celda As PointType In flooding2.WATERBODY ' pinto el waterboy por ordenador la utilidad para merlo y que no sea infinita es de 3 y en comp pien
                                                WaterBody.SetZValue(celda.x, celda.y, "3" & ContIni.ToString)

                                            Next
                                            If (decout = PuntosUPDOWN.Count - 1 And flooding2.OUT.Count = 0) Or (IsNothing(flooding2) = True) Then
                                                'SALVAR COTAS
                                                'LA SEPARACION VA ( , )

                                                DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)
                                                DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                                ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                                Exit Do
                                            Else
                                                ' VACIO LISTA OUT PARA SELECCIONAR EL ULTIMO FLOOD
                                                'LA LISTA OUT SIMPRE ES  UN PUNTO POR RECURRENCIA
                                                OUTB.Clear()
                                                OUTB.AddRange(flooding2.OUT)
                                                ContIni = ContIni + 1
                                                DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)

                                            End If
                                            Exit For
                                        End If
                                    End If

                                Next
                            End If
                        'Condiciones para decoupling no predefinido
                        Else
                            If OUTB.Count = 0 Then
                                For posicion = decout + 1 To PuntosUPDOWN.Count - 1

                                    Dim coord As PointType = PuntosUPDOWN(posicion)
                                    INSIDE = ModeloSimplificado.Tools.ACUPTODOW(WaterBody, HMAX, DEMO0, DEMWOF, YcMAX, coord.x, coord.y, bolDegree)

                                    'Recorremos la totalidad del UPDOWN
                                    'NUMERO MINIMO DECOUPLADOR(Fijo)
                                    If posicion = PuntosUPDOWN.Count - 1 And INSIDE = False Then
                                        'PARADA DE CONTINGENCIA
                                        DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                        ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                        Exit Do
                                    ElseIf INSIDE = True Then
                                        'primer decoupling El punto j siempre es menor que el inicial por buscar el nin definitivo

                                        decout = posicion
                                        Dim codigo As Integer = WaterBody.GetZ(coord.x, coord.y)

                                        Dim flagSTR As String = codigo.ToString
                                        If flagSTR(0) = "4" Then
                                            DECOUP.Clear()

                                            DECOUP = ModeloSimplificado.Tools.WATERBODYRL(HMAX, WaterBody, DEMWOF, FLOODING, coord, bolDegree)

                                        Else
                                            DECOUP.Clear()

                                            DECOUP.Add(coord)
                                            DECOUP = ModeloSimplificado.Tools.SEEKFN(WaterBody, DEMWOF, DECOUP)

                                        End If

                                        flooding2 = ModeloSimplificado.Tools.SPILL(HMAX, WaterBody, DEMWOF, DECOUP, FLOODING, UXX, Yini, bolDegree)

                                        If IsNothing(flooding2.WATERBODY) And IsNothing(flooding2.EDGE) And IsNothing(flooding2.OUT) Then

                                            ' SALVAR COTAS
                                            DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                            ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                            Exit Do

                                        End If
                                        If Not IsNothing(flooding2.WATERBODY) And Not IsNothing(flooding2.EDGE) And Not IsNothing(flooding2.OUT) Then
                                            FLOODING.Add(flooding2)
                                            For Each celda As PointType In flooding2.WATERBODY ' pinto el waterboy por ordenador la utilidad para merlo y que no sea infinita es de 3 y en comp pien
                                                WaterBody.SetZValue(celda.x, celda.y, "3" & ContIni.ToString)

                                            Next
                                            If (decout = PuntosUPDOWN.Count - 1 And flooding2.OUT.Count = 0) Or (IsNothing(flooding2) = True) Then
                                                'SALVAR COTAS
                                                'LA SEPARACION VA ( , )
                                                DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)
                                                DEMO0 = ModeloSimplificado.Tools.HMYC(WaterBody, Tcrit, DEMO0)
                                                ModeloSimplificado.Tools.SAVEGRD(HMAX_FLAG, WL_FLAG, H_FLAG, DEMO0, HMAX, fraccionIntegrada, DEMWOF, flooding2, MODEPAT, NOMFIch, FAC_HMAX)
                                                Exit Do

                                            Else
                                                ' VACIO LISTA OUT PARA SELECCIONAR EL ULTIMO FLOOD
                                                OUTB.Clear()
                                                OUTB.AddRange(flooding2.OUT)
                                                ContIni = ContIni + 1
                                                DEMO0 = ModeloSimplificado.Tools.HM(DEMO0, HMAX, flooding2.WATERBODY)

                                            End If
                                            Exit For
                                        End If
                                    End If

                                Next

                            End If

                        End If
                    End If
                End If

            Loop


            'SALVAR ARCHIVOS

            ' The log line is the NOMFIch key, a comma, then DEMO0's maximum with three decimals,
            ' e.g. 1.23456 gives "1.235". The decimal separator follows the current culture.
            objStreamWriter.WriteLine(NOMFIch & "," & Format(DEMO0.Zhi, "##0.000"))
        Next
        End Using
        ' Shown once, after every input in the list has been processed and the log closed.
        MsgBox("Fin de Simulación", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Rapid Flood Spreading Model")
    End Sub

End Class
