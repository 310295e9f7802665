''' <summary>
''' Represents one board square: its status, grid position and pixel rectangle, and paints a disc
''' when the status is not Nothing. The constructor maps the grid position to a 48-pixel square
''' offset by Str_width. Draw paints the disc alone, and Draw2 also overlays a contrasting cross
''' through draw_cross. Both first set FrontBrush's colour, which draw_cross reads.
''' </summary>
Public Class Cell

    Public Status As CellStatus
    Public Grid As ReverseGrid
    Public Position As Point
    Public Rectangle As Rectangle
    Private FrontBrush As New SolidBrush(Color.Black)
    Public Const Str_width As Integer = 15
    Public Sub New(ByVal Grid As ReverseGrid, ByVal Position As Point)
        Me.Grid = Grid
        Me.Position = Position
        Dim rect As Rectangle = Nothing
        ' For Position (2,3), X = 2*48+15 = 111 and Y = 3*48+15 = 159.
        rect.X = Position.X * 48 + Str_width
        rect.Y = Position.Y * 48 + Str_width
        rect.Width = 48
        rect.Height = 48
        Me.Rectangle = rect
    End Sub



    Public Sub Draw(ByVal g As Graphics)

        Dim rect As Rectangle = Rectangle
        ' Rectangle is a value type, so this shrinks only a local copy to 44x44, leaving a gap
        ' between neighbouring discs.
        rect.Inflate(-2, -2)

        ' For Nothing the brush keeps its previous colour, but nothing is drawn.
        Select Case Status
            Case CellStatus.Black
                FrontBrush.Color = Color.Black
            Case CellStatus.White
                FrontBrush.Color = Color.White
        End Select

        Select Case Status
            Case CellStatus.Nothing
            Case Else
                g.FillEllipse(FrontBrush, rect)
        End Select
    End Sub
    Public Sub Draw2(ByVal g As Graphics)

        Dim rect As Rectangle = Rectangle
        rect.Inflate(-2, -2)

        Select Case Status
            Case CellStatus.Black
                FrontBrush.Color = Color.Black
            Case CellStatus.White
                FrontBrush.Color = Color.White
        End Select

        Select Case Status
            Case CellStatus.Nothing

            Case Else
                g.FillEllipse(FrontBrush, rect)
                ' This must come after the colour is chosen, because draw_cross picks the line
                ' colour from FrontBrush.
                draw_cross(g, rect)
        End Select
    End Sub

    Public Sub draw_cross(ByVal e As Graphics, ByVal rect As Rectangle)
        ' A 5-pixel inset on a 44-pixel disc gives cross arms 34 pixels long.
        Dim toumei As Integer = 5
        Dim x As Integer = rect.X + toumei
        Dim x2 As Integer = rect.X + rect.Width - toumei

        Dim y As Integer = rect.Y + toumei
        Dim y2 As Integer = rect.Y + rect.Height - toumei

        Dim arrow_heigh_x As Integer
        Dim arrow_heigh_y As Integer = Int((y + y2) / 2)
        arrow_heigh_x = Int((x + x2) / 2)

        ' Lines are white on a black disc and black otherwise, so the cross stays visible.
        If FrontBrush.Color = Color.Black Then
            e.DrawLine(Pens.White, x, arrow_heigh_y, x2, arrow_heigh_y)
            e.DrawLine(Pens.White, arrow_heigh_x, y, arrow_heigh_x, y2)

        Else
            e.DrawLine(Pens.Black, x, arrow_heigh_y, x2, arrow_heigh_y)
            e.DrawLine(Pens.Black, arrow_heigh_x, y, arrow_heigh_x, y2)
        End If


    End Sub

End Class
