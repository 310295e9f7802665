Imports Xunit

Public Class ReverseGridTests

    ''' <summary>
    ''' Reads the board back as Form1.half_pic does: the centre of each square in row order,
    ''' through CellFromPoint, with the screen squares mirrored when upside is False.
    ''' </summary>
    Private Shared Function ReadBack(ByVal grid As ReverseGrid, ByVal upside As Boolean) As String
        Dim pic As String = ""
        For j = 0 To 7
            For i = 0 To 7
                Dim x As Integer = If(upside, i, 7 - i)
                Dim y As Integer = If(upside, j, 7 - j)
                pic = pic & "-*O"(grid.CellFromPoint(48 * x + 24, 48 * y + 24, upside).Status)
            Next
        Next
        Return pic
    End Function

    ' e1 black, e2 white, d3 and f3 white, g3 black: e3 closes e2 upwards and f3 to the right,
    ' while d3 has no black stone beyond it.
    Private Const Lines As String = "----*---" & "----O---" & "---O-O*-" & "--------" & "--------" & "--------" & "--------" & "--------"

    Private Shared Function Load(ByVal pic As String) As ReverseGrid
        Dim grid As New ReverseGrid()
        grid.Initialize_3(pic)
        Return grid
    End Function

    <Fact>
    Public Sub PutTurnsEveryClosedLine()
        Dim grid = Load(Lines)
        Assert.True(grid.Put(CellStatus.Black, 4, 2))
        Assert.Equal("----*---" & "----*---" & "---O***-" & New String("-"c, 40), ReadBack(grid, True))
        Assert.Equal(5, grid(CellStatus.Black))
    End Sub

    <Fact>
    Public Sub PutRefusesAnOccupiedCellAndAMoveThatTurnsNothing()
        Dim grid = Load(Lines)
        Assert.False(grid.Put(CellStatus.Black, 4, 0))
        Assert.False(grid.Put(CellStatus.Black, 0, 7))
        Assert.Equal(Lines, ReadBack(grid, True))
    End Sub

    <Fact>
    Public Sub PuttableCountCountsLegalMoves()
        Dim grid As New ReverseGrid()
        grid.Initialize()
        Assert.Equal(4, grid.PuttableCount(CellStatus.Black))
        Assert.Equal(4, grid.PuttableCount(CellStatus.White))
        grid = Load("*O" & New String("-"c, 62))
        Assert.Equal(1, grid.PuttableCount(CellStatus.Black))
        Assert.Equal(0, grid.PuttableCount(CellStatus.White))
    End Sub

    <Fact>
    Public Sub BoardStringComesBackUprightAndTurned()
        Dim grid = Load(Lines)
        Assert.Equal(Lines, ReadBack(grid, True))
        Assert.Equal(Lines, ReadBack(grid, False))
        grid.Initialize()
        Assert.Equal("---------------------------O*------*O---------------------------", ReadBack(grid, True))
    End Sub

    <Fact>
    Public Sub CellFromPointMirrorsWhenTurned()
        Dim grid As New ReverseGrid(False)
        Assert.Same(grid.Cells(2, 3), grid.CellFromPoint(Cell.Str_width + 48 * 2 + 1, Cell.Str_width + 48 * 3 + 48, True))
        Assert.Same(grid.Cells(5, 4), grid.CellFromPoint(Cell.Str_width + 48 * 2 + 1, Cell.Str_width + 48 * 3 + 48, False))
    End Sub

End Class
