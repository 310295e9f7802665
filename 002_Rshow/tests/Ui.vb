Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Works Form1 as its user does: writes its data file, opens it, clicks, drags and answers its
''' message boxes.
''' </summary>
Friend Module Ui

    Friend ReadOnly DataFile As String = Path.Combine(Application.StartupPath, "reversi_data.csv")

    ''' <summary>
    ''' Writes an empty store with the speed bar at 1000. Each row replaces the entry row with its
    ''' number, or the label row with its letter.
    ''' </summary>
    Sub WriteData(ByVal autoReverse As Integer, ByVal ParamArray rows() As String)
        Dim lines As New List(Of String) From {"Name", "Item,Memo,"}
        For Each letter As Char In "abcdefghijklmnopqrstuvwx"
            lines.Add(letter & ",,")
        Next
        lines.Add("AutoReverse," & autoReverse & ",TrackBar,1000")
        lines.Add("No,Button,Memo,Player Color,Data,Record,Num,Comment")
        For i = 0 To 191
            lines.Add((i + 1) & "," & Mid("abcdefgh", i \ 24 + 1, 1) & (i Mod 24 + 1) & ",,0,,,0,,E")
        Next
        For Each row In rows
            If Char.IsDigit(row(0)) Then
                lines(27 + Val(row)) = row
            Else
                lines(2 + AscW(row(0)) - AscW("a"c)) = row
            End If
        Next
        File.WriteAllLines(DataFile, lines)
    End Sub

    ''' <summary>
    ''' Opens Form1 as My.MyApplication does, and shows it.
    ''' </summary>
    Function Open() As Form1
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Runs action, closing every message box it opens, and returns their texts.
    ''' </summary>
    Function Boxes(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                    box.Close()
                Next
            End Sub
        timer.Start()
        action()
        timer.Stop()
        Return texts
    End Function

    Sub Raise(ByVal control As Control, ByVal handler As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {e})
    End Sub

    ''' <summary>
    ''' Clicks the board at the centre of screen square (i, j).
    ''' </summary>
    Sub ClickSquare(ByVal form As Form1, ByVal i As Integer, ByVal j As Integer)
        Cursor.Position = form.PictureBox1.PointToScreen(New Point(Cell.Str_width + 48 * i + 24, Cell.Str_width + 48 * j + 24))
        Raise(form.PictureBox1, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The board as PictureBox1 paints it.
    ''' </summary>
    Function Board(ByVal form As Form1) As Bitmap
        Dim picture As New Bitmap(form.PictureBox1.Width, form.PictureBox1.Height)
        form.PictureBox1.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
        Return picture
    End Function

    ''' <summary>
    ''' A right-button drag from source, released over target.
    ''' </summary>
    Sub Drag(ByVal source As Control, ByVal target As Control)
        Raise(source, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Raise(source, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, target.Left - source.Left + 5, target.Top - source.Top + 5, 0))
    End Sub

End Module
