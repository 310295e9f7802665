''' <summary>
''' The 8 x 8 Reversi board. Cells(x, y) is column x (0 = a ... 7 = h) and row y (0 = rank 1 ...
''' 7 = rank 8), so "f5" is Cells(5, 4). Moves take board coordinates whatever the orientation;
''' only CellFromPoint and Draw turn the board half a turn when upside is False.
''' </summary>
Public Class ReverseGrid

    Public Cells(7, 7) As Cell

    Public Sub New(Optional ByVal upside As Boolean = True)
        For x = 0 To 7
            For y = 0 To 7
                Cells(x, y) = New Cell(Me, New Point(x, y))
            Next
        Next
    End Sub

    ''' <summary>
    ''' The four-stone start: d4 and e5 White, e4 and d5 Black.
    ''' </summary>
    Public Sub Initialize()
        Initialize_3("---------------------------O*------*O---------------------------")
    End Sub

    Public Sub Initialize_4()
        Initialize_3(New String("-"c, 64))
    End Sub

    Public Sub Initialize_2(ByVal pic As String, ByVal upside As Boolean)
        Initialize_3(pic)
    End Sub

    ''' <summary>
    ''' Sets every cell from a 64-character board string in Form1.half_pic's order: a1, b1 ... h1,
    ''' then a2 ... h8. '*' is Black, 'O' White, anything else Nothing.
    ''' </summary>
    Public Sub Initialize_3(ByVal pic As String)
        For i = 0 To 63
            Select Case Mid(pic, i + 1, 1)
                Case "*"
                    Cells(i Mod 8, i \ 8).Status = CellStatus.Black
                Case "O"
                    Cells(i Mod 8, i \ 8).Status = CellStatus.White
                Case Else
                    Cells(i Mod 8, i \ 8).Status = CellStatus.Nothing
            End Select
        Next
    End Sub

    ''' <summary>
    ''' How many cells are in the given status.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal status As CellStatus) As Integer
        Get
            Dim count As Integer = 0
            For Each c As Cell In Cells
                If c.Status = status Then count = count + 1
            Next
            Return count
        End Get
    End Property

    ''' <summary>
    ''' How many stones of the other colour a stone of status at (x, y) would turn in direction
    ''' (dx, dy): the run of other stones counts only when a stone of status closes it.
    ''' </summary>
    Private Function Turnable(ByVal status As CellStatus, ByVal x As Integer, ByVal y As Integer, ByVal dx As Integer, ByVal dy As Integer) As Integer
        Dim n As Integer = 0
        x = x + dx
        y = y + dy
        Do While x >= 0 AndAlso x <= 7 AndAlso y >= 0 AndAlso y <= 7
            If Cells(x, y).Status = status Then Return n
            If Cells(x, y).Status = CellStatus.Nothing Then Return 0
            n = n + 1
            x = x + dx
            y = y + dy
        Loop
        Return 0
    End Function

    Private Function CanPut(ByVal status As CellStatus, ByVal x As Integer, ByVal y As Integer) As Boolean
        If Cells(x, y).Status <> CellStatus.Nothing Then Return False
        For dx = -1 To 1
            For dy = -1 To 1
                If Turnable(status, x, y, dx, dy) > 0 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' How many legal moves status has now.
    ''' </summary>
    Public Function PuttableCount(ByVal status As CellStatus) As Integer
        Dim count As Integer = 0
        For x = 0 To 7
            For y = 0 To 7
                If CanPut(status, x, y) Then count = count + 1
            Next
        Next
        Return count
    End Function

    ''' <summary>
    ''' Plays a legal move: places the stone, turns every closed line and returns True. Any other
    ''' move changes nothing and returns False.
    ''' </summary>
    Public Function Put(ByVal status As CellStatus, ByVal x As Integer, ByVal y As Integer, Optional ByVal upside As Boolean = True) As Boolean
        If Not CanPut(status, x, y) Then Return False
        For dx = -1 To 1
            For dy = -1 To 1
                For k = 1 To Turnable(status, x, y, dx, dy)
                    Cells(x + dx * k, y + dy * k).Status = status
                Next
            Next
        Next
        Cells(x, y).Status = status
        Return True
    End Function

    ''' <summary>
    ''' The cell under a point of the picture box, with Form1.CellFromPoint's bounds: screen column
    ''' i covers X from 48*i+15 (excluded) to 48*i+63. With upside False the board is shown turned,
    ''' so screen square (i, j) is cell (7 - i, 7 - j). Nothing outside the board.
    ''' </summary>
    Public Function CellFromPoint(ByVal x As Single, ByVal y As Single, ByVal upside As Boolean) As Cell
        Dim i As Integer = Math.Ceiling((x - Cell.Str_width) / 48) - 1
        Dim j As Integer = Math.Ceiling((y - Cell.Str_width) / 48) - 1
        If i < 0 Or i > 7 Or j < 0 Or j > 7 Then Return Nothing
        If upside Then Return Cells(i, j)
        Return Cells(7 - i, 7 - j)
    End Function

    ''' <summary>
    ''' Paints the green board, its lines and every stone, with the cross on the last move (x, y)
    ''' when cross is True. With upside False everything is turned half a turn about the board's
    ''' centre, so what is drawn under a point is what CellFromPoint returns for it.
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal cross As Boolean, ByVal upside As Boolean)
        Dim side As Integer = 48 * 8
        If Not upside Then
            g.TranslateTransform(Cell.Str_width * 2 + side, Cell.Str_width * 2 + side)
            g.RotateTransform(180)
        End If
        g.FillRectangle(Brushes.Green, Cell.Str_width, Cell.Str_width, side, side)
        For i = 0 To 8
            g.DrawLine(Pens.Black, Cell.Str_width + 48 * i, Cell.Str_width, Cell.Str_width + 48 * i, Cell.Str_width + side)
            g.DrawLine(Pens.Black, Cell.Str_width, Cell.Str_width + 48 * i, Cell.Str_width + side, Cell.Str_width + 48 * i)
        Next
        For Each c As Cell In Cells
            c.Draw(g)
        Next
        If cross Then Cells(x, y).Draw2(g)
        g.ResetTransform()
    End Sub

End Class
