Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every test shares the one data file beside the application. Each test rewrites it with WriteData
''' before opening a form, and the assembly attribute above runs the tests one at a time so no two
''' of them touch that file together.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' With times 0 or less the loop body never runs and no click is made.
    ''' </summary>
    Private Shared Sub Forward(ByVal form As Form1, ByVal times As Integer)
        For i = 1 To times
            form.forward_exe.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' The store holds no entries and has auto reverse at 1. The caller owns the returned form and
    ''' disposes it with Using; no move is shown until Forward steps through the record.
    ''' </summary>
    Private Shared Function GameIn(ByVal record As String) As Form1
        WriteData(1)
        Dim form = Open()
        form.txt_kifu2.Text = record
        form.file_exe3.PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub StartShowsTheStoredDataAndWritesItBack()
        WriteData(0, "1,a1,Game,1,f5d6,f5d6,0,,E", "d,Left,")
        ' Back-dating the file lets the check at the end of this block see that opening the form
        ' wrote the file again.
        File.SetLastWriteTime(DataFile, New Date(2000, 1, 1))
        Using form = Open()
            Assert.Equal("Game", form.testButtons1(1).Text)
            Assert.Equal("Left", form.lblc(2).Text)
            Assert.Equal({"Auto", "a", "b", "c", "d", "e", "f", "g", "h"}, form.Comb_1.Items.Cast(Of String)())
            ' The number list is Auto followed by 1 to 24, the same count as the entries WriteData
            ' writes under each letter.
            Assert.Equal(Enumerable.Range(1, 24).Select(Function(i) i.ToString()).Prepend("Auto"), form.Comb_2.Items.Cast(Of String)())
            Assert.Equal({"タイトル", "Game"}, form.Comb_name.Items.Cast(Of String)())
            ' The AutoReverse value 0 read from the file leaves the box unchecked, and the
            ' TrackBar value 1000 reaches the speed bar.
            Assert.False(form.ck_auto_reverse.Checked)
            Assert.Equal(1000, form.TrackBar1.Value)
            Assert.True(File.GetLastWriteTime(DataFile) > New Date(2000, 1, 1))
        End Using
        ' With no file the form still opens with entry a1 empty, and it creates the file.
        File.Delete(DataFile)
        Using form = Open()
            Assert.Equal("", form.testButtons1(1).Text)
            Assert.True(File.Exists(DataFile))
        End Using
    End Sub

    <Fact>
    Public Sub RecordInputStepsForwardAndBack()
        Using form = GameIn("f5d6c3d3c4")
            Forward(form, 4)
            ' After four moves each colour has 4 stones, lbl_nm shows the move number, and
            ' txt_kifu2 is cut down to the moves played so far.
            Assert.Equal({"4", "4", "4", "f5d6c3d3"}, {form.lbl_b_num.Text, form.lbl_w_num.Text, form.lbl_nm.Text, form.txt_kifu2.Text})
            form.back_exe.PerformClick()
            ' One step back restores the three-move position, with black 5 and white 2.
            Assert.Equal({"5", "2", "3", "f5d6c3"}, {form.lbl_b_num.Text, form.lbl_w_num.Text, form.lbl_nm.Text, form.txt_kifu2.Text})
        End Using
    End Sub

    <Fact>
    Public Sub BoardClickPlaysTheMoveAndTellsAPass()
        Using form = GameIn("f5f6d3g5h5h4f7")
            Forward(form, 7)
            ' Screen square (7, 5) on the upright board is h6. The click plays it and raises
            ' exactly one message box, and txt_kifu then holds the clicked move.
            Assert.Equal({"パスです"}, Boxes(Sub() ClickSquare(form, 7, 5)))
            Assert.Equal("h6", form.txt_kifu.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BoardClickThatEndsTheGameShowsTheScore()
        Using form = GameIn("f5f4c3c6c5d6f3c4")
            Forward(form, 8)
            ' The click on c7 finishes the game, and two boxes appear in this order: the score
            ' line, then the end notice.
            Assert.Equal({" 13対 0で黒の勝ち", "終了です"}, Boxes(Sub() ClickSquare(form, 2, 6)))
        End Using
    End Sub

    <Fact>
    Public Sub SendStoresInTheFirstFreeOrTheChosenSlot()
        Using form = GameIn("f5d6c3d3c4")
            Forward(form, 2)
            form.txt_memo.Text = "Opening"
            form.txt_kifu.Text = "note"
            form.rd_c_white.Checked = True
            ' With letter and number both on Auto, the send goes to the first free entry, a1.
            Assert.Equal({"a1に送りました"}, Boxes(Sub() form.send_exe.PerformClick()))
            Assert.Equal("Opening", form.testButtons1(1).Text)
            ' The stored row holds the number and button, the memo, colour 2 taken from
            ' rd_c_white, the two moves played written in both the Data and Record columns, the
            ' move count 2, the txt_kifu note, and E.
            Assert.Equal("1,a1,Opening,2,f5d6,f5d6,2,note,E", File.ReadAllLines(DataFile)(28))
            form.Comb_1.SelectedIndex = 3
            form.Comb_2.SelectedIndex = 5
            form.txt_memo.Text = "Second"
            Assert.Equal({"c5に送りました"}, Boxes(Sub() form.send_exe.PerformClick()))
            Assert.StartsWith("53,c5,Second,2,f5d6,f5d6,", File.ReadAllLines(DataFile)(27 + 53))
            ' With the letter back on Auto the chosen number is not used, and the next free entry,
            ' a2, is taken.
            form.Comb_1.SelectedIndex = 0
            form.Comb_2.SelectedIndex = 5
            Assert.Equal({"a2に送りました"}, Boxes(Sub() form.send_exe.PerformClick()))
            ' Auto reverse turned off and not yet saved stays off through the send.
            form.ck_auto_reverse.Checked = False
            form.txt_kifu2.Text = "f5f6"
            Assert.Equal({"a3に送りました"}, Boxes(Sub() form.send_exe.PerformClick()))
            Assert.False(form.ck_auto_reverse.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub SendWithoutRecordOrTargetStoresNothing()
        ' The store is empty and no record has been typed, so the send has no target.
        WriteData(1)
        Using form = Open()
            form.txt_memo.Text = "Lonely"
            Assert.Equal({"送り先が指定されていないので、処理を中止します"}, Boxes(Sub() form.send_exe.PerformClick()))
            Assert.DoesNotContain("Lonely", File.ReadAllText(DataFile))
        End Using
    End Sub

    ''' <summary>
    ''' Replays a1, a record stored with its comment at move 2 for player 1 (black) or 2 (white).
    ''' </summary>
    Private Shared Function Replay(ByVal player As Integer) As Form1
        ' The record is stored for player as colour, with its comment placed at move 2.
        WriteData(1, "1,a1,Game," & player & ",f5d6c3d3c4,f5d6c3d3c4,2,here,E")
        Dim form = Open()
        ' Clicking the a1 button starts the replay.
        form.testButtons1(1).PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub ReplayStopsAtTheCommentAndTurnsAWhiteEntry()
        Using form = Replay(2), board = Ui.Board(form)
            ' The replay halts at move 2, the comment's move, and shows the comment in txt_kifu.
            Assert.Equal({"2", "here"}, {form.lbl_nm.Text, form.txt_kifu.Text})
            ' f5, black, stands on screen square (2, 3) once the board is turned.
            Assert.Equal(Color.Black.ToArgb(), board.GetPixel(Cell.Str_width + 48 * 2 + 24, Cell.Str_width + 48 * 3 + 10).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub GameInAfterATurnedReplayStepsOnTheTurnedBoard()
        Using form = Replay(2)
            form.txt_kifu2.Text = "f5d6c3"
            form.file_exe3.PerformClick()
            Forward(form, 3)
            Using board = Ui.Board(form)
                ' c3, black and crossed in white, stands on screen square (5, 5) once turned.
                Dim centre = Cell.Str_width + 48 * 5 + 24
                ' A point 14 px above the centre lies on the black stone but off the cross.
                Assert.Equal(Color.Black.ToArgb(), board.GetPixel(centre, centre - 14).ToArgb())
                ' Any of the nine pixels around the centre may carry the white cross.
                Assert.Contains(Color.White.ToArgb(), From dx In {-1, 0, 1} From dy In {-1, 0, 1} Select board.GetPixel(centre + dx, centre + dy).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub QuizPlaysARightGuessAndTheReply()
        Using form = Replay(1)
            ' On the upright board screen square (2, 2) is c3, the record's third move. The right
            ' guess raises no box, and the reply d3 is played as well, bringing the count to 4.
            Assert.Empty(Boxes(Sub() ClickSquare(form, 2, 2)))
            Assert.Equal("4", form.lbl_nm.Text)
            ' c4 is the record's last move, so the quiz ends and the board stops taking clicks.
            Assert.Contains("終了です", Boxes(Sub() ClickSquare(form, 2, 3)))
            Assert.False(form.PictureBox1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub QuizCountsAWrongGuess()
        Using form = Replay(1)
            ' a8 is not the recorded move and raises a single box. The play still moves on to move
            ' 4.
            Assert.Equal({"!"}, Boxes(Sub() ClickSquare(form, 0, 7)))
            Assert.Equal("4", form.lbl_nm.Text)
            ' At the end a second box reports the number of wrong guesses.
            Assert.Equal({"終了です", "1回間違えました"}, Boxes(Sub() ClickSquare(form, 2, 3)))
            Assert.False(form.PictureBox1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteEmptiesTheEntry()
        WriteData(1, "1,a1,Game,1,f5d6,f5d6,0,,E")
        Using form = Open()
            ' With Data_del_c checked, the click empties the entry instead of replaying it, and
            ' the entry's text is removed from the file.
            form.Data_del_c.Checked = True
            form.testButtons1(1).PerformClick()
            Assert.Equal("", form.testButtons1(1).Text)
            Assert.DoesNotContain("Game", File.ReadAllText(DataFile))
        End Using
    End Sub

    <Fact>
    Public Sub DragSwapsEntriesAndATypedTitleRenamesTheTarget()
        ' Entry 25 is b1, since 24 + 1 = 25.
        WriteData(1, "25,b1,Game,1,f5d6,f5d6,0,,E")
        Using form = Open()
            Drag(form.testButtons2(1), form.PictureBox1)
            Drag(form.testButtons2(1), form.testButtons3(2))
            Assert.Equal({"", "Game"}, {form.testButtons2(1).Text, form.testButtons3(2).Text})
            Assert.Equal("50,c2,Game,1,f5d6,f5d6,0,,E", File.ReadAllLines(DataFile)(27 + 50))
            form.txt_memo.Text = "Renamed"
            ' While txt_memo holds text, dragging back renames the entry it lands on, b1.
            Drag(form.testButtons3(2), form.testButtons2(1))
            Assert.Equal({"Renamed", ""}, {form.testButtons2(1).Text, form.testButtons3(2).Text})
        End Using
    End Sub

    <Fact>
    Public Sub DragSwapsLabelsAndATypedNameRenamesTheSource()
        WriteData(1, "d,Left,")
        Using form = Open()
            Drag(form.lblc(2), form.lblc(3))
            Assert.Equal("Left", form.lblc(3).Text)
            ' The moved label is then stored on the file row for letter g.
            Assert.Contains("g,Left,", File.ReadAllLines(DataFile))
            form.txt_memo.Text = "Named"
            Drag(form.lblc(3), form.lblc(2))
            ' This time the typed name goes to the label the drag started from.
            Assert.Equal("Named", form.lblc(3).Text)
        End Using
    End Sub

    <Fact>
    Public Sub SearchReplaysEveryEntryWithTheTitle()
        ' Entries a1 and b2 (entry 26) share the title Same, while a2 has another title.
        WriteData(1, "1,a1,Same,1,f5d6,f5d6,0,,E", "2,a2,Other,1,f5f6e6f4,f5f6e6f4,0,,E", "26,b2,Same,1,f5d6c3,f5d6c3,0,,E")
        Using form = Open()
            form.Comb_name.SelectedItem = "Same"
            form.search_exe.PerformClick()
            ' lbl_nm ends at 3, the length of b2's record, not the 2 moves of a1's.
            Assert.Equal({"Same", "3"}, {form.lbl_button_memo.Text, form.lbl_nm.Text})
        End Using
    End Sub

    <Fact>
    Public Sub InitializeSavesAndSetsTheBoardBack()
        Using form = GameIn("f5d6")
            Forward(form, 2)
            File.SetLastWriteTime(DataFile, New Date(2000, 1, 1))
            ' exe returns the board to the four-stone start at move 0 and writes the file again.
            form.exe.PerformClick()
            Assert.Equal({"2", "2", "0"}, {form.lbl_b_num.Text, form.lbl_w_num.Text, form.lbl_nm.Text})
            Assert.True(File.GetLastWriteTime(DataFile) > New Date(2000, 1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub AutoReverseAndSpeedAreReadBackAtTheNextStart()
        WriteData(1)
        Using form = Open()
            form.ck_auto_reverse.Checked = False
            form.TrackBar1.Value = 500
            ' exe saves both settings, and the next Open reads them back.
            form.exe.PerformClick()
        End Using
        Using form = Open()
            Assert.False(form.ck_auto_reverse.Checked)
            Assert.Equal(500, form.TrackBar1.Value)
        End Using
    End Sub

End Class
