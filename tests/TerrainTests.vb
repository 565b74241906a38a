''' <summary>The terrain steps that START runs once: flats, D8, the UPDOWN path, input water and Tcrit.</summary>
Public Class TerrainTests
    <Fact>
    Public Sub RemoveFlatZoneTiltsFlatsTowardTheOutletAndKeepsOnePit()
        Dim inclinado As ModGRN = Tools.REMOVEFLATZONE(Malla(10, "9 9 9 9 9/9 5 5 5 4/9 9 9 9 9"), 0.001, False)
        Assert.Equal(5.002, inclinado.GetZ(2, 2), 5)
        Assert.Equal(5.001, inclinado.GetZ(3, 2), 5)
        Assert.Equal(5.0, inclinado.GetZ(4, 2), 5)

        ' The 2x2 flat at 2 has no lower neighbour, so one cell stays at 2 and the other three
        ' rise by 0.001, leaving exactly one pit that D8 codes 256.
        Dim pozo As ModGRN = Tools.REMOVEFLATZONE(Malla(10, "9 9 9 9/9 2 2 9/9 2 2 9/9 9 9 9"), 0.001, False)
        Assert.Equal(New Single() {2, 2.001, 2.001, 2.001}, {pozo.GetZ(2, 2), pozo.GetZ(3, 2), pozo.GetZ(2, 3), pozo.GetZ(3, 3)})
        Assert.Equal(1, Valores(Tools.DETERMINISTIC8(pozo, False)).Count(Function(v) v = 256))
    End Sub

    <Fact>
    Public Sub Deterministic8CodesTheSteepestNeighbourPitsAndBlanks()
        Dim d8 As ModGRN = Tools.DETERMINISTIC8(Malla(10, "5 5 B/5 0 5/5 5 5"), False)
        Assert.Equal(New Single() {128, 64, NULO, 1, 256, 16, 2, 4, 8}, Valores(d8))

        ' At latitude 60 a degree of x is half as long, so the east drop is the steeper one.
        Dim dem As ModGRN = Malla(0.001, "5 4.4/4 9", 0, 60)
        ' From (1,1) the drops are 1 to (1,2) and 0.6 to (2,1) over equal cell steps, so without
        ' degrees the larger drop gives 64.
        Assert.Equal(64, Tools.DETERMINISTIC8(dem, False).GetZ(1, 1))
        ' In degrees at latitude 60 the x step is half as long, so 0.6/0.5 = 1.2 beats 1 and the
        ' code becomes 1.
        Assert.Equal(1, Tools.DETERMINISTIC8(dem, True).GetZ(1, 1))
    End Sub

    <Fact>
    Public Sub UpdownListsNonBlankCellsHighestFirstTiesInScanOrder()
        Dim camino As List(Of PointType) = Tools.UPDOWN(Malla(10, "3 1/B 3/2 3"))
        ' Three cells at 3 come in scan order, then the 2, then the 1; the blank is skipped.
        Assert.Equal("1,1 2,2 2,3 1,3 2,1", String.Join(" ", camino.Select(Function(p) p.x & "," & p.y)))
    End Sub

    <Fact>
    Public Sub ExtraerHTakesVolumeOverAreaOrDepthAtTheNodeBelow()
        Dim dem As ModGRN = Malla(10, "1 1 1/1 B 1")
        Dim entrada As ModGRN = Malla(20, "100 B/300 400")
        ' Each DEM cell reads the input node at or below it: 100/(10·10) = 1. The 300 and 400 at
        ' y=20 go unused, and a blank node gives 0.
        Assert.Equal(New Single() {1, 1, 0, 1, NULO, 0}, Valores(Tools.ExtraerH(entrada, dem, 1, False)))
        Assert.Equal(New Single() {100, 100, 0, 100, NULO, 0}, Valores(Tools.ExtraerH(entrada, dem, 2, False)))
        Assert.Equal(New Single() {0, 0, 0, 0, NULO, 0}, Valores(Tools.ExtraerH(entrada, dem, 0, False)))

        Dim grados As ModGRN = Tools.ExtraerH(Malla(0.002, "100 B/300 400", 0, 60), Malla(0.001, "1 1 1/1 B 1", 0, 60), 1, True)
        ' A 0.001-degree cell at latitude 60 spans 111.32² · cos 60° square metres.
        Assert.Equal(100 / (111.32 * 111.32 * Math.Cos(Math.PI / 3)), grados.GetZ(2, 1), 5)
    End Sub

    <Fact>
    Public Sub TcritTakesTheMinimumMeanOrMaximumManningDepth()
        Dim dem As ModGRN = Malla(10, "1 3 2/9 9 9")
        Dim manning As ModGRN = Malla(10, "0.04 0.04 0.04/0.04 0.04 0.04")
        ' From the 3 the drops are 0.2 and 0.1, giving depth (n/√S)^0.6 for each.
        Dim empinada As Double = (0.04 / Math.Sqrt(0.2)) ^ 0.6, suave As Double = (0.04 / Math.Sqrt(0.1)) ^ 0.6
        Dim esperado As Double() = {0, empinada, (empinada + suave) / 2, suave}
        For flag = 0 To 3
            Dim tcrit As ModGRN = Tools.TCRIT(dem, manning, flag, False)
            Assert.Equal(esperado(flag), tcrit.GetZ(2, 1), 5)
            ' The 1 has no lower neighbour, so every flag gives 0.
            Assert.Equal(0, tcrit.GetZ(1, 1))
        Next
    End Sub
End Class
