' Manages a library of reversi game records and replays them on a Windows Forms board. The records
' sit in an 8-column by 24-slot grid of buttons, with three named group labels per column, and are
' stored in a Shift-JIS CSV file beside the program. Clicking a slot loads its move string, turns
' it into board coordinates with analyze and replays it through Grid, with a delay set by
' TrackBar1; clicking the board then either quizzes the user on the record's next move or, in
' input mode, places free moves and steps forward and back. Most state lives in form fields that
' the handlers share: Number is the move index, Turn is the side to move, Cell_x/cell_y hold the
' parsed moves, and memo, kifu_data, rec, player_c, comment_num and comment_memo hold each slot's
' data. Edits are saved with output_data, read back with input_data and shown with display_c, in
' that order, and right-button drags between slots or between labels swap their contents.
Imports System.Threading
Imports System.Text

''' <summary>
''' Per-slot arrays are indexed (column, slot) and start at 1: columns 1-8 are a-h and slots 1-24
''' are the button rows. Index 0 exists in every array, but output_data never writes it to the file.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Chooses what PictureBox1_Click does: input mode places free moves or steps through typed
    ''' moves, and output mode checks each click against the loaded record. Each handler that sets
    ''' one flag also sets the other to the opposite value.
    ''' </summary>
    Dim bord_input_mode As Boolean = False
    Dim bord_output_mode As Boolean = True
    ''' <summary>
    ''' Board model that places stones, counts them and draws itself. Its orientation is given to
    ''' the constructor, so the handlers build a new ReverseGrid(upside) wherever upside changes,
    ''' rather than only calling Initialize.
    ''' </summary>
    Dim Grid As New ReverseGrid(True)
    Dim X_Now As Integer ' クリックされたセルの座標(X)
    Dim Y_Now As Integer ' クリックされたセルの座標(Y)
    ''' <summary>
    ''' Side to move. ChangeTurn flips it after each legal move. The other assignments set it from a
    ''' record's starting color or reset it to Black.
    ''' </summary>
    Dim Turn As CellStatus = CellStatus.Black

    ''' <summary>
    ''' Color the user plays in a loaded record, copied from player_c. The quiz loop in
    ''' PictureBox1_Click compares it with Turn, and a White player gets the rotated board when auto
    ''' reverse is checked.
    ''' </summary>
    Dim PlayerColor As CellStatus = CellStatus.Black
    Dim CellStatus_now As CellStatus

    ''' <summary>
    ''' Slots per column (24) and number of columns (8). Together they size every per-slot array and
    ''' bound the loops in output_data, input_data and display_c.
    ''' </summary>
    Dim colum_data As Integer = 24
    Dim folda_data_no As Integer = 8
    ''' <summary>
    ''' Only used to size data_no, as a multiple of folda_data_no.
    ''' </summary>
    Dim folda_no As Integer = 5
    ''' <summary>
    ''' Board coordinates of each move in the parsed record, indexed by move number from 1: column
    ''' 0-7 for a-h and row 0-7 for 1-8. analyze fills them. A cleared entry also reads (0, 0).
    ''' </summary>
    Public Cell_x(64) As Integer
    Public cell_y(64) As Integer

    ''' <summary>
    ''' Same coordinates for several move lists at once, indexed (move, list) and filled by
    ''' analyze_2 from O_Order2.
    ''' </summary>
    Public Cell_x2(64, 1000) As Integer
    Public cell_y2(64, 1000) As Integer

    ''' <summary>
    ''' One array per column a-h; index 1-24 is the slot and index 0 stays empty. Each button is
    ''' named by its column letter and slot number, such as c17, and the click and drag handlers
    ''' parse that name back into (column, slot).
    ''' </summary>
    Public testButtons1() As Button
    Public testButtons2() As Button
    Public testButtons3() As Button
    Public testButtons4() As Button
    Public testButtons5() As Button
    Public testButtons6() As Button
    Public testButtons7() As Button
    Public testButtons8() As Button

    '--------------
    Dim hajime1 As Integer = 0
    Dim hajime2 As Integer = 0
    ''' <summary>
    ''' Group labels: entries 1-8 are group 1, 9-16 group 2 and 17-24 group 3. Each is named lbl_
    ''' plus the column letter and the group digit, such as lbl_c2, which the label handlers parse.
    ''' </summary>
    Public lblc As Label()
    '----------------------
    Public v_string As String = ""

    Dim o_data(1000) As String
    Dim Max As Integer
    Dim max2(200) As Integer
    '--------------------
    Dim Number As Integer
    Dim Number2 As Integer
    ''' <summary>
    ''' Two-character move tokens such as f5, cut from Line_data in order, at index 1 to Max.
    ''' </summary>
    Dim O_Order(64) As String
    Dim O_Order2(64, 100) As String
    ''' <summary>
    ''' Column letters a-h and row digits 1-8 at index 1-8, filled by button_name. XPoint_Get,
    ''' YPoint_Get and kifu convert between tokens and coordinates through them, so button_name must
    ''' have run first.
    ''' </summary>
    Dim XStr(8) As String
    Dim YStr(8) As String
    ''' <summary>
    ''' Move string currently parsed, two characters per move, taken from a slot's kifu_data or rec,
    ''' or from txt_kifu2 in step mode.
    ''' </summary>
    Dim Line_data As String
    ''' <summary>
    ''' Output of XPoint_Get and YPoint_Get. analyze reads these right after each call, so the pair
    ''' acts as a return value shared through the form.
    ''' </summary>
    Dim X_Now_P As Integer
    Dim Y_Now_P As Integer
    Dim Player As Integer
    ''' <summary>
    ''' Read by the quiz loop in PictureBox1_Click to decide whether to play one more recorded reply
    ''' before giving control back. initialize clears it.
    ''' </summary>
    Dim path As Boolean = False
    ''' <summary>
    ''' Set when a game or record ends. PictureBox1_Click disables the board from it and then clears
    ''' it.
    ''' </summary>
    Dim end_status As Boolean = False
    '-------------------------------
    Dim group_number As Integer = 1
    Dim select_data_no As Integer
    Dim group_data(200) As String
    Dim group_item_no(200, 200) As Integer
    Dim group_item_max(200) As Integer
    Dim group_no As Integer = 1
    Dim selected_group As Integer = 1
    Dim selected_item_no As Integer = 1
    Dim defined_item_no(200) As Integer
    Dim defined_item_max As Integer
    Dim data_s(200) As String
    Dim group_max(7) As Integer
    Dim group_item(4, 7) As Integer
    Dim group_num As Integer
    Dim defined_item_data As String
    Dim defined_one As Boolean = False
    Dim defined_no As Integer
    Public XXX As Integer
    Public YYY As Integer


    '--------------------------
    Dim memo2(folda_data_no, colum_data) As String
    Dim initial_c2(folda_data_no, colum_data) As Integer
    Dim player_c2(folda_data_no, colum_data) As Integer
    Dim halfway_pic_data2(folda_data_no, colum_data) As String
    Dim kifu_data2(folda_data_no, colum_data) As String
    Dim rec2(folda_data_no, colum_data) As String
    Dim comment_memo(folda_data_no, colum_data) As String
    Dim comment_memo2(folda_data_no, colum_data) As String

    ''' <summary>
    ''' Temporaries for Buttons_MouseUp, which swaps every per-slot value between two slots through
    ''' them and empties them afterwards.
    ''' </summary>
    Dim memo_v As String
    Dim initial_c_v As Integer
    Dim player_c_v As Integer
    Dim halfway_pic_data_v As String
    Dim kifu_data_v As String
    Dim ck_v As String
    Dim rec_v As String
    Dim kifu_data_nv As Integer
    Dim comment_memo_v As String

    '------------------------------

    '-----------------------------
    Dim index_no(1750) As Integer
    Dim selected_group_item As Integer
    ''' <summary>
    ''' Slot picked by the last click, search or right-button press, as (column 1-8, slot 1-24). The
    ''' label drag handlers reuse the pair with the second index as the group 1-3.
    ''' </summary>
    Dim selected_x As Integer
    Dim selected_y As Integer
    ''' <summary>
    ''' Label text by (column, group). An empty value makes Form1_Load and display_c show a default
    ''' name instead.
    ''' </summary>
    Dim lbl_name(folda_data_no, 3) As String
    ''' <summary>
    ''' Drop target of a right-button drag, in the same units as selected_x and selected_y.
    ''' </summary>
    Dim selected_x2 As Integer
    Dim selected_y2 As Integer

    ''' <summary>
    ''' First 128 characters (64 moves) of each record. An empty value marks the slot as free for
    ''' send_data and get_select_no.
    ''' </summary>
    Dim kifu_data(folda_data_no, colum_data) As String
    Dim b_color(folda_data_no, colum_data, 3) As Integer

    ''' <summary>
    ''' User's color per slot: send_data stores 1 when the Black radio is checked and 2 otherwise.
    ''' It is assigned to PlayerColor when the slot is loaded.
    ''' </summary>
    Dim player_c(folda_data_no, colum_data) As Integer

    ''' <summary>
    ''' 64-character board snapshot per slot, row by row, with '*' for black, 'O' for white and '-'
    ''' for empty. input_data sets it to the starting position for each slot row it reads.
    ''' </summary>
    Dim halfway_pic_data(folda_data_no, colum_data) As String
    ''' <summary>
    ''' Letters by index. Entries 1-8 name the columns, and output_data also uses 1-24 (a-x) as keys
    ''' of the 24 label rows.
    ''' </summary>
    Dim al_c(24) As String
    ''' <summary>
    ''' Slot title shown on its button. send_data and the drop handler turn commas into periods so
    ''' the CSV field count holds.
    ''' </summary>
    Dim memo(folda_data_no, colum_data) As String
    Dim lbl_color(folda_data_no, 3) As Integer
    ''' <summary>
    ''' Full move text of a slot. kifu_data keeps at most its first 128 characters.
    ''' </summary>
    Dim rec(folda_data_no, colum_data) As String
    ''' <summary>
    ''' Move count of the stored snapshot (stones minus 4), used as the starting Number when a slot
    ''' is loaded.
    ''' </summary>
    Dim kifu_data_n(folda_data_no, colum_data) As Integer
    Dim data_no(folda_data_no * folda_no, colum_data) As Integer

    Dim black_c As Integer
    Dim white_c As Integer
    Dim diagram_change As Integer = 0
    '-------------------------------------------------
    Dim comment_num(folda_data_no, colum_data) As Integer
    Dim comment_num_v As Integer

    Dim comment_num2(folda_data_no, colum_data) As Integer
    Dim ended As Boolean = False
    Dim pic_data As String
    ''' <summary>
    ''' Starting color per slot, where 1 means Black moves first. input_data sets it to 1 for each
    ''' slot row it reads.
    ''' </summary>
    Dim initial_c(folda_data_no, colum_data) As Integer
    Dim initial_color As Integer
    ''' <summary>
    ''' Cell of the last move played, passed to Grid.Draw on every paint.
    ''' </summary>
    Dim xp_n As Integer
    Dim yp_n As Integer
    ''' <summary>
    ''' Passed to Grid.Draw on every paint. Slot loads set it True and end_exe sets it False when a
    ''' session is closed.
    ''' </summary>
    Dim cross As Boolean
    '--------------------------
    Dim error_num As Integer = 0

    ''' <summary>
    ''' Only the brush's color is used: display_c gives it to every slot button as the background.
    ''' </summary>
    Dim FrontBrush As New SolidBrush(Color.White)
    Dim select_index As Integer
    Dim num_count As Integer = 0
    '---------------------------
    Dim move_p As Integer
    ''' <summary>
    ''' Board snapshot built by half_pic, one character per cell.
    ''' </summary>
    Dim cell_status As String = ""
    Dim kifu_status As String = ""
    Dim mode As Integer = 1

    Dim cell_status_out As String = ""
    Dim thisCell_s As Cell


    Dim rev As Integer = 0
    Dim show_x(folda_data_no * colum_data) As Integer
    Dim show_y(folda_data_no * colum_data) As Integer
    Dim move_c As Integer
    Dim button As Button
    Dim Abst_c As Integer
    Dim brock_end1 As Integer
    Dim brock_end2 As Integer
    Dim insert1 As Integer
    Dim insert2 As Integer
    Dim error_mes As Boolean = False
    Dim lbl As New Label()
    Dim lbl2 As New Label()
    Dim lbl3 As New Label()
    '--------------------------------
    Dim btnar As New List(Of Button)
    Dim lblnar As New List(Of Label)
    ''' <summary>
    ''' Move numbers at which a side had to pass, appended by ChangeTurn; path_c counts the entries.
    ''' </summary>
    Dim path_n(1000) As Integer
    Dim path_c As Integer = 0

    ''' <summary>
    ''' True when the parsed record begins with the token f5.
    ''' </summary>
    Dim kifu_s As Boolean = True
    ''' <summary>
    ''' Mode code checked by output_s, end_exe, send_data and txt_kifu2_TextChanged. Slot loads set
    ''' it to 0, and txt_kifu2_TextChanged sets 4 when it is not 0, -1 or 2.
    ''' </summary>
    Dim input_mode As Integer = 0
    Dim rc As Long = 0
    ''' <summary>
    ''' Board orientation passed to Grid and CellFromPoint. False mirrors both axes, so column and
    ''' row indexes count from the other side.
    ''' </summary>
    Dim upside As Boolean = True
    ''' <summary>
    ''' Auto reverse setting in file form: 1 on, 0 off. output_data refreshes it from the checkbox
    ''' before writing.
    ''' </summary>
    Dim upside2 As Integer = 0
    '-----------------------
    Dim till As Integer = 45
    ''' <summary>
    ''' Hold the two label names during the swap in Label_MouseUp.
    ''' </summary>
    Dim label_v As String = ""
    Dim label_v2 As String = ""
    Dim l_shift As Integer = 0

    Dim insert_memo As String = ""
    ''' <summary>
    ''' True while Button_Click loads and replays a slot. Both right-button handlers for slot
    ''' buttons ignore presses while it is set.
    ''' </summary>
    Dim show_disp As Boolean = False
    '--------------------
    Dim back_mode As Boolean = False


    ''' <summary>
    ''' Returns every control under Container, nested ones included, keyed by Name. display_c uses
    ''' it to find slot buttons and labels by name. When two controls share a name, the table keeps
    ''' the one stored last.
    ''' </summary>
    Public Shared Function CreateControlCollection(
     ByVal Container As System.Windows.Forms.Control) _
     As System.Collections.Hashtable
        Dim hash As New System.Collections.Hashtable()
        AppendControlCollection(Container, hash)
        Return hash
    End Function

    '再帰的にすべてのコントロール名を取得する
    Private Shared Sub AppendControlCollection(
            ByVal Container As System.Windows.Forms.Control,
            ByVal Hash As System.Collections.Hashtable)
        Dim ctrl As System.Windows.Forms.Control
        For Each ctrl In Container.Controls
            ' Children are stored before their parent, so a parent that shares a name with one of
            ' its children wins the key.
            If ctrl.Controls.Count > 0 Then
                AppendControlCollection(ctrl, Hash)
            End If
            Hash(ctrl.Name) = ctrl
        Next ctrl
    End Sub
    ''' <summary>
    ''' Fills the destination pickers so that SelectedIndex equals the target: Comb_1 index 1-8 is
    ''' column a-h and Comb_2 index 1-24 is the slot, with index 0 meaning Auto. send_data relies on
    ''' this mapping. It also fills al_c 1-8, which Form1_Load needs for the label names.
    ''' </summary>
    Sub comb_make()
        al_c(1) = "a"
        al_c(2) = "b"
        al_c(3) = "c"
        al_c(4) = "d"
        al_c(5) = "e"
        al_c(6) = "f"
        al_c(7) = "g"
        al_c(8) = "h"
        With Comb_1
            .Items.Add("Auto")
            For i = 1 To 8
                .Items.Add(al_c(i))
            Next
            .DropDownStyle = ComboBoxStyle.DropDownList
            .SelectedIndex = 0
        End With
        Dim index As Integer
        Dim C_1 As String
        With Comb_2
            .Items.Add("Auto")
            For index = 1 To 24
                C_1 = index
                .Items.Add(C_1)
            Next
            .DropDownStyle = ComboBoxStyle.DropDownList
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Lists every non-empty slot title, sorted, after a placeholder at index 0. search_exe_Click
    ''' matches Comb_name.Text against the titles, so a title used in several slots is listed once
    ''' per slot. Items are appended without clearing the list first.
    ''' </summary>
    Sub comb_make_name()
        Dim i1 As Integer
        Dim i2 As Integer
        Dim in1 As Integer
        Dim alist As New ArrayList
        For i1 = 1 To 8
            For i2 = 1 To 24
                If memo(i1, i2) = "" Then
                Else
                    alist.Add(memo(i1, i2))
                End If
            Next
        Next
        alist.Sort()
        in1 = alist.Count
        Dim allname_s(192) As String
        ' ToArray returns a new array sized to the list, which replaces the one declared above.
        allname_s = alist.ToArray(GetType(String))
        With Comb_name
            .Items.Add("タイトル")
            For i1 = 0 To in1 - 1
                .Items.Add(allname_s(i1))
            Next
            .DropDownStyle = ComboBoxStyle.DropDownList
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Resets both pickers to Auto. The count checks matter because Form1_Load runs initialize
    ''' before comb_make fills the lists, and setting SelectedIndex to 0 on an empty ComboBox
    ''' throws.
    ''' </summary>
    Sub comb_int()
        If Comb_1.Items.Count > 0 Then
            Comb_1.SelectedIndex = 0
            Comb_1.Update()
        End If
        If Comb_2.Items.Count > 0 Then
            Comb_2.SelectedIndex = 0
            Comb_2.Update()
        End If
    End Sub

    ''' <summary>
    ''' Loads the store, then builds the slot grid in code: 24 group labels and 8 columns of 24
    ''' buttons, each wired to the click and right-button drag handlers. Column i sits at x = 500 +
    ''' 85 × (i − 1), so column c is at 670. Each button is 70 × 20, which leaves a 15-pixel gap
    ''' between columns.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim startY As Integer '-------colum-------
        Dim i As Integer
        Dim i2 As Integer '----colum-----
        Dim i3 As Integer
        Dim i5 As Integer
        Dim move_y As Integer '------default_row ---------------
        Dim add_y As Integer  '-----default_row_colum --------
        Dim row_colum_name As String '------
        Dim start_label As Integer
        Dim sShift As Integer = 85
        input_data()

        cross = True
        initialize()

        comb_make()
        comb_make_name()

        If upside2 = 1 Then
            ck_auto_reverse.Checked = True
        Else
            ck_auto_reverse.Checked = False
        End If

        ' Labels sit in three rows at y 30, 230 and 430, one row per group. The buttons of groups
        ' 2 and 3 start 20 pixels below their label row.
        start_label = 500
        ReDim lblc(24)
        Me.SuspendLayout()
        For i = 1 To 8
            lblc(i) = New Label
            lblc(i).Name = "lbl_" & al_c(i) & "1"
            If lbl_name(i, 1) = "" Then
                lblc(i).Text = "lbl_" & al_c(i) & "1"
            Else
                lblc(i).Text = lbl_name(i, 1)
            End If
            lblc(i).Location = New Point(start_label + sShift * (i - 1), 30)
            lblc(i).BackColor = Color.Orange
            lblc(i).Font = New Font("MS UI Gothic", 9)
            lblc(i).AutoSize = True
            AddHandler lblc(i).MouseDown, AddressOf Label_MouseDown
            AddHandler lblc(i).MouseUp, AddressOf Label_MouseUp
        Next
        For i = 9 To 16
            lblc(i) = New Label
            lblc(i).Name = "lbl_" & al_c(i - 8) & "2"
            If lbl_name(i - 8, 2) = "" Then
                lblc(i).Text = "lbl_" & al_c(i - 8) & "2"
            Else
                lblc(i).Text = lbl_name(i - 8, 2)
            End If
            lblc(i).Location = New Point(start_label + sShift * (i - 1 - 8), 230)
            lblc(i).BackColor = Color.Orange
            lblc(i).Font = New Font("MS UI Gothic", 9)
            lblc(i).AutoSize = True
            AddHandler lblc(i).MouseDown, AddressOf Label_MouseDown
            AddHandler lblc(i).MouseUp, AddressOf Label_MouseUp
        Next
        For i = 17 To 24
            lblc(i) = New Label
            lblc(i).Name = "lbl_" & al_c(i - 16) & "3"
            If lbl_name(i - 16, 3) = "" Then
                lblc(i).Text = "lbl_" & al_c(i - 16) & "3"
            Else
                lblc(i).Text = lbl_name(i - 16, 3)
            End If
            lblc(i).Location = New Point(start_label + sShift * (i - 1 - 16), 430)
            lblc(i).BackColor = Color.Orange
            lblc(i).Font = New Font("MS UI Gothic", 9)
            lblc(i).AutoSize = True
            AddHandler lblc(i).MouseDown, AddressOf Label_MouseDown
            AddHandler lblc(i).MouseUp, AddressOf Label_MouseUp
        Next
        Me.Controls.AddRange(lblc)
        '//////////////////////////////////////////////////////////
        startY = 70

        move_y = 20
        add_y = 20

        i = 1
        ReDim testButtons1(colum_data)

        Me.SuspendLayout()
        For i2 = 1 To 8
            row_colum_name = "a" & i2
            testButtons1(i2) = New Button
            testButtons1(i2).Name = row_colum_name
            testButtons1(i2).Text = memo(i, i2)
            ' Slot y is 30 + 20 × (slot − 1) + 20, plus 40 for each earlier group: a1 is at 50, a8
            ' at 190, a9 at 250 and a17 at 450. This leaves room for the group labels at 230 and
            ' 430.
            testButtons1(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y)
            testButtons1(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons1(i2).BackColor = Color.White

            AddHandler testButtons1(i2).Click, AddressOf Button_Click
            AddHandler testButtons1(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons1(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        ' The 40-pixel gap per group, two button heights.
        l_shift = move_y * 2
        For i2 = 9 To 16
            row_colum_name = "a" & i2
            testButtons1(i2) = New Button
            testButtons1(i2).Name = row_colum_name
            testButtons1(i2).Text = memo(i, i2)
            testButtons1(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift)
            testButtons1(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons1(i2).BackColor = Color.White

            AddHandler testButtons1(i2).Click, AddressOf Button_Click
            AddHandler testButtons1(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons1(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 17 To 24
            row_colum_name = "a" & i2
            testButtons1(i2) = New Button
            testButtons1(i2).Name = row_colum_name
            testButtons1(i2).Text = memo(i, i2)
            testButtons1(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift * 2)
            testButtons1(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons1(i2).BackColor = Color.White

            AddHandler testButtons1(i2).Click, AddressOf Button_Click
            AddHandler testButtons1(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons1(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        Me.Controls.AddRange(testButtons1)

        '----------------------------------------------------------------
        i = 2
        ReDim testButtons2(colum_data)

        Me.SuspendLayout()
        For i2 = 1 To 8
            row_colum_name = "b" & i2
            testButtons2(i2) = New Button
            testButtons2(i2).Name = row_colum_name
            testButtons2(i2).Text = memo(i, i2)
            testButtons2(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y)
            testButtons2(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons2(i2).BackColor = Color.White

            AddHandler testButtons2(i2).Click, AddressOf Button_Click
            AddHandler testButtons2(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons2(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 9 To 16
            row_colum_name = "b" & i2
            testButtons2(i2) = New Button
            testButtons2(i2).Name = row_colum_name
            testButtons2(i2).Text = memo(i, i2)
            testButtons2(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift)
            testButtons2(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons2(i2).BackColor = Color.White

            AddHandler testButtons2(i2).Click, AddressOf Button_Click
            AddHandler testButtons2(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons2(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 17 To 24
            row_colum_name = "b" & i2
            testButtons2(i2) = New Button
            testButtons2(i2).Name = row_colum_name
            testButtons2(i2).Text = memo(i, i2)
            testButtons2(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift * 2)
            testButtons2(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons2(i2).BackColor = Color.White

            AddHandler testButtons2(i2).Click, AddressOf Button_Click
            AddHandler testButtons2(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons2(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        Me.Controls.AddRange(testButtons2)
        '//////////////////////////////////////////////////////////
        i = 3
        ReDim testButtons3(colum_data)

        Me.SuspendLayout()
        For i2 = 1 To 8
            row_colum_name = "c" & i2
            testButtons3(i2) = New Button
            testButtons3(i2).Name = row_colum_name
            testButtons3(i2).Text = memo(i, i2)
            testButtons3(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y)
            testButtons3(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons3(i2).BackColor = Color.White

            AddHandler testButtons3(i2).Click, AddressOf Button_Click
            AddHandler testButtons3(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons3(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 9 To 16
            row_colum_name = "c" & i2
            testButtons3(i2) = New Button
            testButtons3(i2).Name = row_colum_name
            testButtons3(i2).Text = memo(i, i2)
            testButtons3(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift)
            testButtons3(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons3(i2).BackColor = Color.White

            AddHandler testButtons3(i2).Click, AddressOf Button_Click
            AddHandler testButtons3(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons3(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 17 To 24
            row_colum_name = "c" & i2
            testButtons3(i2) = New Button
            testButtons3(i2).Name = row_colum_name
            testButtons3(i2).Text = memo(i, i2)
            testButtons3(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift * 2)
            testButtons3(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons3(i2).BackColor = Color.White

            AddHandler testButtons3(i2).Click, AddressOf Button_Click
            AddHandler testButtons3(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons3(i2).MouseUp, AddressOf Buttons_MouseUp
        Next

        Me.Controls.AddRange(testButtons3)
        '//////////////////////////////////////////////////////////
        i = 4
        ReDim testButtons4(colum_data)

        Me.SuspendLayout()
        For i2 = 1 To 8
            row_colum_name = "d" & i2
            testButtons4(i2) = New Button
            testButtons4(i2).Name = row_colum_name
            testButtons4(i2).Text = memo(i, i2)
            testButtons4(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y)
            testButtons4(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons4(i2).BackColor = Color.White

            AddHandler testButtons4(i2).Click, AddressOf Button_Click
            AddHandler testButtons4(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons4(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 9 To 16
            row_colum_name = "d" & i2
            testButtons4(i2) = New Button
            testButtons4(i2).Name = row_colum_name
            testButtons4(i2).Text = memo(i, i2)
            testButtons4(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift)
            testButtons4(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons4(i2).BackColor = Color.White

            AddHandler testButtons4(i2).Click, AddressOf Button_Click
            AddHandler testButtons4(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons4(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 17 To 24
            row_colum_name = "d" & i2
            testButtons4(i2) = New Button
            testButtons4(i2).Name = row_colum_name
            testButtons4(i2).Text = memo(i, i2)
            testButtons4(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift * 2)
            testButtons4(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons4(i2).BackColor = Color.White

            AddHandler testButtons4(i2).Click, AddressOf Button_Click
            AddHandler testButtons4(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons4(i2).MouseUp, AddressOf Buttons_MouseUp
        Next

        Me.Controls.AddRange(testButtons4)
        '//////////////////////////////////////////////////////////
        i = 5
        ReDim testButtons5(colum_data)

        Me.SuspendLayout()
        For i2 = 1 To 8
            row_colum_name = "e" & i2
            testButtons5(i2) = New Button
            testButtons5(i2).Name = row_colum_name
            testButtons5(i2).Text = memo(i, i2)
            testButtons5(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y)
            testButtons5(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons5(i2).BackColor = Color.White

            AddHandler testButtons5(i2).Click, AddressOf Button_Click
            AddHandler testButtons5(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons5(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i2 = 9 To 16
            row_colum_name = "e" & i2
            testButtons5(i2) = New Button
            testButtons5(i2).Name = row_colum_name
            testButtons5(i2).Text = memo(i, i2)
            testButtons5(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift)
            testButtons5(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons5(i2).BackColor = Color.White

            AddHandler testButtons5(i2).Click, AddressOf Button_Click
            AddHandler testButtons5(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons5(i2).MouseUp, AddressOf Buttons_MouseUp
        Next
        For i2 = 17 To 24
            row_colum_name = "e" & i2
            testButtons5(i2) = New Button
            testButtons5(i2).Name = row_colum_name
            testButtons5(i2).Text = memo(i, i2)
            testButtons5(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift * 2)
            testButtons5(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons5(i2).BackColor = Color.White

            AddHandler testButtons5(i2).Click, AddressOf Button_Click
            AddHandler testButtons5(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons5(i2).MouseUp, AddressOf Buttons_MouseUp
        Next

        Me.Controls.AddRange(testButtons5)
        '//////////////////////////////////////////////////////////
        i = 6
        ReDim testButtons6(colum_data)

        Me.SuspendLayout()
        For i2 = 1 To 8
            row_colum_name = "f" & i2
            testButtons6(i2) = New Button
            testButtons6(i2).Name = row_colum_name
            testButtons6(i2).Text = memo(i, i2)
            testButtons6(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y)
            testButtons6(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons6(i2).BackColor = Color.White

            AddHandler testButtons6(i2).Click, AddressOf Button_Click
            AddHandler testButtons6(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons6(i2).MouseUp, AddressOf Buttons_MouseUp
        Next
        For i2 = 9 To 16
            row_colum_name = "f" & i2
            testButtons6(i2) = New Button
            testButtons6(i2).Name = row_colum_name
            testButtons6(i2).Text = memo(i, i2)
            testButtons6(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift)
            testButtons6(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons6(i2).BackColor = Color.White

            AddHandler testButtons6(i2).Click, AddressOf Button_Click
            AddHandler testButtons6(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons6(i2).MouseUp, AddressOf Buttons_MouseUp
        Next
        For i2 = 17 To 24
            row_colum_name = "f" & i2
            testButtons6(i2) = New Button
            testButtons6(i2).Name = row_colum_name
            testButtons6(i2).Text = memo(i, i2)
            testButtons6(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y + l_shift * 2)
            testButtons6(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons6(i2).BackColor = Color.White

            AddHandler testButtons6(i2).Click, AddressOf Button_Click
            AddHandler testButtons6(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons6(i2).MouseUp, AddressOf Buttons_MouseUp
        Next
        Me.Controls.AddRange(testButtons6)
        '//////////////////////////////////////////////////////////
        i = 7
        ReDim testButtons7(colum_data)

        Me.SuspendLayout()
        For i2 = 1 To 8
            row_colum_name = "g" & i2
            testButtons7(i2) = New Button
            testButtons7(i2).Name = row_colum_name
            testButtons7(i2).Text = memo(i, i2)
            testButtons7(i2).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i2 - 1) + add_y)
            testButtons7(i2).Size = New System.Drawing.Size(startY, move_y)
            testButtons7(i2).BackColor = Color.White

            AddHandler testButtons7(i2).Click, AddressOf Button_Click
            AddHandler testButtons7(i2).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons7(i2).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i5 = 9 To 16
            row_colum_name = "g" & i5
            testButtons7(i5) = New Button
            testButtons7(i5).Name = row_colum_name
            testButtons7(i5).Text = memo(i, i5)
            testButtons7(i5).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i5 - 1) + add_y + l_shift)
            testButtons7(i5).Size = New System.Drawing.Size(startY, move_y)
            testButtons7(i5).BackColor = Color.White

            AddHandler testButtons7(i5).Click, AddressOf Button_Click
            AddHandler testButtons7(i5).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons7(i5).MouseUp, AddressOf Buttons_MouseUp

        Next
        For i5 = 17 To 24
            row_colum_name = "g" & i5
            testButtons7(i5) = New Button
            testButtons7(i5).Name = row_colum_name
            testButtons7(i5).Text = memo(i, i5)
            testButtons7(i5).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i5 - 1) + add_y + l_shift * 2)
            testButtons7(i5).Size = New System.Drawing.Size(startY, move_y)
            testButtons7(i5).BackColor = Color.White

            AddHandler testButtons7(i5).Click, AddressOf Button_Click
            AddHandler testButtons7(i5).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons7(i5).MouseUp, AddressOf Buttons_MouseUp

        Next

        Me.Controls.AddRange(testButtons7)
        '//////////////////////////////////////////////////////////
        i = 8
        ReDim testButtons8(colum_data)

        Me.SuspendLayout()
        For i3 = 1 To 8
            row_colum_name = "h" & i3
            testButtons8(i3) = New Button
            testButtons8(i3).Name = row_colum_name
            testButtons8(i3).Text = memo(i, i3)
            testButtons8(i3).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i3 - 1) + add_y)
            testButtons8(i3).Size = New System.Drawing.Size(startY, move_y)
            testButtons8(i3).BackColor = Color.White

            AddHandler testButtons8(i3).Click, AddressOf Button_Click

            AddHandler testButtons8(i3).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons8(i3).MouseUp, AddressOf Buttons_MouseUp
        Next
        For i5 = 9 To 16
            row_colum_name = "h" & i5
            testButtons8(i5) = New Button
            testButtons8(i5).Name = row_colum_name
            testButtons8(i5).Text = memo(i, i5)
            testButtons8(i5).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i5 - 1) + add_y + l_shift)
            testButtons8(i5).Size = New System.Drawing.Size(startY, move_y)
            testButtons8(i5).BackColor = Color.White

            AddHandler testButtons8(i5).Click, AddressOf Button_Click
            AddHandler testButtons8(i5).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons8(i5).MouseUp, AddressOf Buttons_MouseUp
        Next
        For i5 = 17 To 24
            row_colum_name = "h" & i5
            testButtons8(i5) = New Button
            testButtons8(i5).Name = row_colum_name
            testButtons8(i5).Text = memo(i, i5)
            testButtons8(i5).Location = New Point(start_label + sShift * (i - 1), 30 + move_y * (i5 - 1) + add_y + l_shift * 2)
            testButtons8(i5).Size = New System.Drawing.Size(startY, move_y)
            testButtons8(i5).BackColor = Color.White

            AddHandler testButtons8(i5).Click, AddressOf Button_Click
            AddHandler testButtons8(i5).MouseDown, AddressOf Buttons_MouseDown
            AddHandler testButtons8(i5).MouseUp, AddressOf Buttons_MouseUp
        Next

        Me.Controls.AddRange(testButtons8)

        ' The range must be set before any Value is assigned. The replay pause is 1000 minus the
        ' value in milliseconds, so 0 is slowest and 1000 has no pause.
        TrackBar1.Minimum = 0
        TrackBar1.Maximum = 1000
        If upside2 = 1 Then
            ck_auto_reverse.Checked = True
        Else
            ck_auto_reverse.Checked = False
        End If

        ' Final reset: output mode and a fresh grid in normal orientation, whatever the saved
        ' setting. output_data writes the loaded values straight back, so a first run leaves a
        ' complete file.
        initialize()
        display_c()
        end_status = False
        output_data()
        PictureBox1.Enabled = True
        bord_input_mode = False
        bord_output_mode = True
        upside = True
        Grid = New ReverseGrid(upside)
        Grid.Initialize()
        PictureBox1.Invalidate()
        number_show()
        txt_memo.Clear()
        exe.Focus()
    End Sub
    ''' <summary>
    ''' Fills the letter tables for move notation and names. XStr and YStr turn coordinates into
    ''' tokens, and al_c 1-24 (a-x) keys the label rows in the file. Str(5) gives " 5", so Mid(...,
    ''' 2) drops the leading space.
    ''' </summary>
    Sub button_name()
        XStr(1) = "a"
        XStr(2) = "b"
        XStr(3) = "c"
        XStr(4) = "d"
        XStr(5) = "e"
        XStr(6) = "f"
        XStr(7) = "g"
        XStr(8) = "h"
        For i = 1 To 8
            YStr(i) = Mid(Str(i), 2)
        Next
        For i = 1 To 8
            al_c(i) = XStr(i)
        Next
        al_c(9) = "i"
        al_c(10) = "j"
        al_c(11) = "k"
        al_c(12) = "l"
        al_c(13) = "m"
        al_c(14) = "n"
        al_c(15) = "o"
        al_c(16) = "p"
        al_c(17) = "q"
        al_c(18) = "r"
        al_c(19) = "s"
        al_c(20) = "t"
        al_c(21) = "u"
        al_c(22) = "v"
        al_c(23) = "w"
        al_c(24) = "x"

    End Sub

    ''' <summary>
    ''' Keeps only the first character when the string contains any digit 0-9, so "c1" taken from
    ''' button c17 becomes "c". A string with no digit comes back unchanged. Each Integer is passed
    ''' to Contains as its text form.
    ''' </summary>
    Function alf_make(ByVal s As String)
        Dim index As Integer
        For index = 0 To 9
            If s.Contains(index) Then
                s = Mid(s, 1, 1)
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Left click on a slot. With the delete box checked, it clears the slot, saves, reloads and
    ''' repaints. Otherwise it loads the slot's record, sets turn, player color and orientation, and
    ''' replays it through Start_3. The record is parsed twice, first from kifu_data and then from
    ''' the full rec, and the second parse is the one that is replayed.
    ''' </summary>
    Private Sub Button_Click(sender As System.Object, e As System.EventArgs)

        Dim ii As Integer
        Dim ii2 As Integer
        Dim AA As Integer
        PictureBox1.Enabled = True
        ck_auto_reverse.Update()
        button_name()
        mode_out2()
        input_mode = 0
        bord_output_mode = True
        bord_input_mode = False
        cross = True
        Dim testdata As String  '-------------------------------------
        Dim replacedata2 As String
        testdata = CType(sender, Button).Name
        ' The name is a column letter and a slot number. For c17, the first two characters are c1;
        ' alf_make cuts that to c, al_c maps it to column 3, and the text after the letter, 17, is
        ' the slot.
        replacedata2 = Mid(testdata, 1, 2)
        replacedata2 = alf_make(replacedata2)
        For ii = 1 To 80
            If al_c(ii) = replacedata2 Then
                ii2 = ii
                Exit For
            End If
        Next
        AA = testdata.Substring(replacedata2.Length, testdata.Length - replacedata2.Length)

        selected_x = ii2
        selected_y = AA

        '---------------------------

        If Data_del_c.Checked = True Then
            memo(selected_x, selected_y) = ""
            halfway_pic_data(selected_x, selected_y) = ""
            kifu_data(selected_x, selected_y) = ""
            rec(selected_x, selected_y) = ""
            comment_num(selected_x, selected_y) = 0
            comment_memo(selected_x, selected_y) = ""
            output_data()
            input_data()
            display_c()
            Data_del_c.Checked = False

        Else
            ' Blocks the right-button drag handlers while the replay below yields to the message
            ' loop through DoEvents.
            show_disp = True

            initialize()
            CType(sender, Button).Text = memo(ii2, AA)
            pic_data = halfway_pic_data(ii2, AA)
            ' An empty snapshot shows a blank board and skips the replay.
            If pic_data = "" Then
                Grid.Initialize()
                PictureBox1.Invalidate()
            Else

                Line_data = kifu_data(ii2, AA)
                txt_kifu2.Text = rec(ii2, AA)

                If Mid(Line_data, 1, 2) = "f5" Then
                    kifu_s = True
                Else
                    kifu_s = False
                End If
                error_num = 0

                ' Max is the token count. Assigning Len / 2 to an Integer rounds halves to even,
                ' so a 5-character string gives 2 tokens, and a 7-character one gives 4, whose
                ' last token has one character.
                Max = Len(Line_data) / 2
                For i = 1 To Max
                    O_Order(i) = Mid(Line_data, 1 + 2 * (i - 1), 2)
                Next

                analyze()   '---------------------------
                ' Replay starts from the move count stored with the snapshot, which is 0 for the
                ' starting position.
                Number = kifu_data_n(ii2, AA)
                initial_color = initial_c(ii2, AA)
                If initial_color = 1 Then
                    Turn = CellStatus.Black
                Else
                    Turn = CellStatus.White
                End If

                ' A Black player gets the normal orientation. In the other branch the inner test
                ' yields upside False whenever auto reverse is checked, so a White player sees the
                ' rotated board only then.
                PlayerColor = player_c(ii2, AA)
                If PlayerColor = CellStatus.Black Then
                    upside = True
                    Grid = New ReverseGrid(upside)
                    rd_c_black.Checked = True
                Else
                    If ck_auto_reverse.Checked = True Then
                        If PlayerColor = CellStatus.Black Then
                            upside = True
                        Else
                            upside = False
                        End If
                    Else
                        upside = True
                    End If
                    initialize()
                    Grid = New ReverseGrid(upside)
                    Grid.Initialize()
                    PictureBox1.Invalidate()
                    rd_c_white.Checked = True
                End If
                ' initialize resets Number, Turn, the parsed moves and the radio buttons, so the
                ' steps below set them again after it.
                initialize()
                lbl_button_memo.Text = memo(ii2, AA)

                bord_input_mode = False
                bord_output_mode = True
                selected_x = ii2
                selected_y = AA
                pic_data = halfway_pic_data(selected_x, selected_y)

                Grid.Initialize_2(pic_data, upside)
                PictureBox1.Invalidate()
                ' Second parse, this time from the full record rather than its 128-character copy.
                ' Start_3 re-reads Line_data, so these are the moves it plays.
                Line_data = rec(selected_x, selected_y)
                If Mid(Line_data, 1, 2) = "f5" Then
                    kifu_s = True
                Else
                    kifu_s = False
                End If
                error_num = 0

                Max = Len(Line_data) / 2
                For i = 1 To Max
                    O_Order(i) = Mid(Line_data, 1 + 2 * (i - 1), 2)
                Next

                analyze()   '---------------------------
                Number = kifu_data_n(ii2, AA)
                ' move_p tells Start_3 which side moves first.
                initial_color = initial_c(selected_x, selected_y)
                If initial_color = 1 Then
                    move_p = 1
                Else
                    move_p = 2
                    rd_c_white.Checked = True
                End If
                PlayerColor = player_c(selected_x, selected_y)
                If PlayerColor = CellStatus.Black Then
                    rd_c_black.Checked = True
                Else
                    rd_c_white.Checked = True
                End If

                PlayerColor = player_c(selected_x, selected_y)
                ' Puts the title picker back on its placeholder.
                Comb_name.SelectedIndex = 0
                Grid.Initialize_3(pic_data)
                PictureBox1.Invalidate()

                number_show()
                ' Plays the parsed record move by move, with the speed pause between moves.
                Start_3()
            End If '-------------------------------------------
            show_disp = False
        End If

    End Sub

    ''' <summary>
    ''' Counts occurrences as the length lost when the character is removed. Example: "f5f5" with
    ''' 'f' gives 4 − 2 = 2.
    ''' </summary>
    Public Shared Function CountChar(ByVal s As String, ByVal c As Char) As Integer
        Return s.Length - s.Replace(c.ToString(), "").Length
    End Function
    ''' <summary>
    ''' Counts the filled slots at the top of column i2 by stopping at the first empty kifu_data.
    ''' With slots 1-3 filled it exits at 4 and returns 3; with all 24 filled the loop ends at 25
    ''' and returns 24.
    ''' </summary>
    Function get_select_no(ByVal i2 As Integer)
        Dim i As Integer
        For i = 1 To 24
            If kifu_data(i2, i) = "" Then
                Exit For
            End If
        Next
        Return i - 1
    End Function


    ''' <summary>
    ''' Reads reversi_data.csv from the program folder in Shift-JIS, the encoding output_data
    ''' writes. The layout, in output_data's order, is: two header lines, 24 label rows (column 1-8,
    ''' group 1-3), one settings row, one header line, then 192 entry rows column by column. The
    ''' arrays are not cleared first, so an empty field leaves the previous value in place. A
    ''' missing file is first written empty by output_data. A shorter file makes ReadLine return
    ''' Nothing, and the Split on it then throws.
    ''' </summary>
    Sub input_data()
        Dim reversi_file As String
        Dim i As Integer

        reversi_file = Application.StartupPath & "\" & "reversi_data.csv"
        If Not System.IO.File.Exists(reversi_file) Then output_data()

        '-----------------------
        Dim sr As New System.IO.StreamReader(reversi_file, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim line_s As String
        Dim data_s() As String
        Dim iii As Integer

        ' Skips the two header lines that output_data writes before the label rows.
        sr.ReadLine()
        sr.ReadLine()
        ' Label rows come in output_data's order, groups 1-3 for each column. Field 0, the row
        ' key, is not checked; field 1 is the name.
        For i = 1 To 8
            For iii = 1 To 3
                line_s = sr.ReadLine()
                data_s = line_s.Split(CChar(","))
                lbl_name(i, iii) = data_s(1)
            Next
        Next
        ' Settings row: field 1 holds the auto reverse flag and field 3 the speed.
        line_s = sr.ReadLine()
        data_s = line_s.Split(CChar(","))
        upside2 = Val(data_s(1))
        ' When this changes Checked, ck_auto_reverse_CheckedChanged runs and resets the board
        ' through initialize.
        If upside2 = 1 Then
            upside = True
            ck_auto_reverse.Checked = True
        Else
            upside = False
            ck_auto_reverse.Checked = False
        End If
        ' Range first, because a Value outside Minimum to Maximum throws; the saved speed must
        ' stay within 0-1000.
        TrackBar1.Minimum = 0
        TrackBar1.Maximum = 1000
        TrackBar1.Value = Val(data_s(3))
        sr.ReadLine()
        Dim in1 As Integer
        in1 = 0
        For i = 1 To 8
            For iii = 1 To 24
                in1 = in1 + 1
                line_s = sr.ReadLine()
                data_s = line_s.Split(CChar(","))
                ' Nine fields means the comment had no comma. output_data writes index, name,
                ' memo, player color, record head, full record, comment move, comment and a
                ' closing E.
                If data_s.Length = 9 Then
                    If data_s(0) <> "" Then
                        index_no(in1) = Val(data_s(0))
                        data_no(i, iii) = Val(data_s(0))
                    End If
                    If data_s.Length > 2 Then
                        If data_s(2) <> "" Then
                            memo(i, iii) = data_s(2)
                        End If
                        If data_s(4) <> "" Then kifu_data(i, iii) = data_s(4)
                        ' Each loaded slot starts from the initial position with Black to move.
                        ' That snapshot holds four stones, so n_count gives 0.
                        halfway_pic_data(i, iii) = "---------------------------O*------*O---------------------------"
                        initial_c(i, iii) = 1
                        player_c(i, iii) = Val(data_s(3))
                        kifu_data_n(i, iii) = n_count(halfway_pic_data(i, iii))
                        If data_s.Length > 5 Then
                            If data_s(5) <> "" Then rec(i, iii) = data_s(5)
                            If data_s(6) <> "" Then comment_num(i, iii) = Val(data_s(6))
                            If data_s(7) <> "" Then comment_memo(i, iii) = data_s(7)
                        End If
                    End If
                Else
                    ' More than nine fields: commas inside the comment split it across several
                    ' fields, and it is rebuilt below.
                    If data_s(0) <> "" Then
                        index_no(in1) = Val(data_s(0))
                        data_no(i, iii) = Val(data_s(0))
                    End If
                    If data_s.Length > 2 Then
                        If data_s(2) <> "" Then
                            memo(i, iii) = data_s(2)
                        End If
                        If data_s(4) <> "" Then kifu_data(i, iii) = data_s(4)
                        halfway_pic_data(i, iii) = "---------------------------O*------*O---------------------------"
                        initial_c(i, iii) = 1
                        player_c(i, iii) = Val(data_s(3))
                        kifu_data_n(i, iii) = n_count(halfway_pic_data(i, iii))
                        If data_s.Length > 5 Then
                            If data_s(5) <> "" Then rec(i, iii) = data_s(5)
                            If data_s(6) <> "" Then comment_num(i, iii) = Val(data_s(6))
                            If data_s(7) <> "" Then
                                comment_memo(i, iii) = ""
                                ' The comment spans field 7 through field Length − 2, just before
                                ' the E, so those fields are joined back with commas. Example:
                                ' comment a,b gives ten fields; the loop adds "a," from field 7
                                ' and the last step adds field 8, "b".
                                For ii = 7 To 7 + (data_s.Length - 9) - 1
                                    comment_memo(i, iii) = comment_memo(i, iii) & data_s(ii) & ","
                                Next
                                comment_memo(i, iii) = comment_memo(i, iii) & data_s(7 + (data_s.Length - 9))
                            End If

                        End If
                    End If
                End If
            Next
        Next

        sr.Close()
    End Sub
    ''' <summary>
    ''' Counts stones ('*' or 'O') in the first 64 characters and subtracts the four starting
    ''' stones. The result is the number of moves the snapshot reflects.
    ''' </summary>
    Function n_count(ByVal pic As String) As Integer
        Dim ii As Integer
        Dim count_num As Integer = 0
        For ii = 1 To 64
            If Mid(pic, ii, 1) = "*" Or Mid(pic, ii, 1) = "O" Then
                count_num = count_num + 1
            End If
        Next

        Return count_num - 4
    End Function
    ''' <summary>
    ''' Writes the whole store to reversi_data.csv in Shift-JIS and overwrites the file. The layout
    ''' is: header lines, 24 label rows keyed a-x, the settings row, a column header, then one row
    ''' per slot for columns 1-8 and slots 1-24, numbered 1-192 and ending in an E field. input_data
    ''' reads the file back by position, so a change to the field order here needs the same change
    ''' there.
    ''' </summary>
    Sub output_data()
        Dim all_filed As String
        Dim i, i2 As Integer
        Dim tw As String
        Dim index As Integer
        Dim sjis As Encoding = Encoding.GetEncoding("Shift-JIS")

        all_filed = Application.StartupPath & "\" & "reversi_data.csv"

        ' al_c must hold a-x before the label rows are keyed, and XStr/YStr get filled as a side
        ' effect.
        button_name()

        Dim sw As New System.IO.StreamWriter(all_filed, False, sjis)   ' 書き込み先ファイル

        '--------------------------------
        sw.Write("Name")
        sw.WriteLine()
        sw.Write("Item")
        sw.Write(",")
        sw.Write("Memo")
        sw.Write(",")
        sw.WriteLine()

        index = 0
        For i = 1 To 8
            For i2 = 1 To 3
                index = index + 1
                sw.Write(al_c(index))
                sw.Write(",")
                sw.Write(lbl_name(i, i2))
                sw.Write(",")
                sw.WriteLine()
            Next
        Next
        sw.Write("AutoReverse")
        sw.Write(",")
        ' upside2 is refreshed from the checkbox here, so saving also updates the field.
        If ck_auto_reverse.Checked = True Then
            upside2 = 1
        Else
            upside2 = 0
        End If
        sw.Write(upside2)
        sw.Write(",")
        sw.Write("TrackBar")
        sw.Write(",")
        sw.Write(TrackBar1.Value)
        sw.WriteLine()

        '----------------------------------------------------------------
        sw.Write("No")
        sw.Write(",")
        sw.Write("Button")
        sw.Write(",")
        sw.Write("Memo")
        sw.Write(",")
        sw.Write("Player Color")
        sw.Write(",")
        sw.Write("Data")
        sw.Write(",")
        sw.Write("Record")
        sw.Write(",")
        sw.Write("Num")
        sw.Write(",")
        sw.Write("Comment")
        sw.WriteLine()

        '------------------------------------------
        index = 0
        For i = 1 To 8
            For i2 = 1 To 24
                index = index + 1
                ' Row key such as c17, matching the slot button names.
                tw = al_c(i) & Mid(Str(i2), 2)
                sw.Write(index)
                sw.Write(",")
                sw.Write(tw)
                sw.Write(",")
                sw.Write(memo(i, i2))
                sw.Write(",")
                sw.Write(player_c(i, i2))
                sw.Write(",")
                sw.Write(kifu_data(i, i2))
                sw.Write(",")
                sw.Write(rec(i, i2))
                sw.Write(",")
                sw.Write(comment_num(i, i2))
                sw.Write(",")
                ' Commas in the comment are written as they are. input_data rejoins them by
                ' counting fields against the closing E.
                sw.Write(comment_memo(i, i2))
                sw.Write(",")
                sw.Write("E")
                sw.WriteLine()
            Next
        Next
        sw.WriteLine()

        sw.Close()
    End Sub

    ''' <summary>
    ''' Parses a 64-character snapshot row by row into an 8 × 8 array: 1 for '*', 2 for 'O' and 0
    ''' for '-'. Other characters leave the cell at its default 0. The parameter hides the kifu_s
    ''' field inside this method.
    ''' </summary>
    Private Sub half_pic_reverse(ByVal kifu_s As String)
        Dim ii As Integer
        Dim iii As Integer
        Dim cell_status_v As String
        Dim data_color As Integer = 0
        cell_status_v = ""
        Dim cell_status(7, 7) As Integer
        data_color = 0
        For ii = 0 To 7
            For iii = 0 To 7
                data_color = data_color + 1
                cell_status_v = Mid(kifu_s, data_color, 1)
                If cell_status_v = "*" Then
                    cell_status(ii, iii) = 1
                ElseIf cell_status_v = "O" Then
                    cell_status(ii, iii) = 2
                ElseIf cell_status_v = "-" Then
                    cell_status(ii, iii) = 0
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Appends the move just placed in notation form: X_Now 5 and Y_Now 4 give f5. XStr and YStr
    ''' must already be filled by button_name.
    ''' </summary>
    Sub kifu()
        Dim kf_s As String
        kf_s = XStr(X_Now + 1) & YStr(Y_Now + 1)
        txt_kifu.Text = txt_kifu.Text & kf_s
        txt_kifu.Update()
    End Sub

    ''' <summary>
    ''' Builds the 64-character snapshot in cell_status by asking Grid for the cell at the centre of
    ''' each 48-pixel square, row by row. With pp False it walks both axes from 7 down to 0,
    ''' mirroring the loop for the rotated view. A cell with any other status adds no character.
    ''' </summary>
    Private Sub half_pic(ByVal pp As Boolean)
        Dim ii As Integer
        Dim iii As Integer
        Dim y As Single
        Dim x As Single
        Dim yii As Integer
        Dim xii As Integer
        cell_status = ""
        If pp = True Then
            For iii = 0 To 7
                ' Centre of square n is 48 × n + 24; for row 2 that is (96 + 144) / 2 = 120.
                y = (CSng((iii * 48 + (iii + 1) * 48)) / 2)
                For ii = 0 To 7
                    x = (CSng((ii * 48 + (ii + 1) * 48)) / 2)
                    If Grid.CellFromPoint(x, y, upside).Status = CellStatus.Black Then
                        cell_status = cell_status & "*"
                    ElseIf Grid.CellFromPoint(x, y, upside).Status = CellStatus.White Then
                        cell_status = cell_status & "O"
                    ElseIf Grid.CellFromPoint(x, y, upside).Status = CellStatus.Nothing Then
                        cell_status = cell_status & "-"
                    End If
                Next
            Next
        Else
            For iii = 0 To 7
                yii = 7 - iii
                y = (CSng((yii * 48 + (yii + 1) * 48)) / 2)
                For ii = 0 To 7
                    xii = 7 - ii
                    x = (CSng((xii * 48 + (xii + 1) * 48)) / 2)
                    If Grid.CellFromPoint(x, y, upside).Status = CellStatus.Black Then
                        cell_status = cell_status & "*"
                    ElseIf Grid.CellFromPoint(x, y, upside).Status = CellStatus.White Then
                        cell_status = cell_status & "O"
                    ElseIf Grid.CellFromPoint(x, y, upside).Status = CellStatus.Nothing Then
                        cell_status = cell_status & "-"
                    End If
                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Refreshes cell_status from the board and appends two marker characters: '*', then '*' or 'O'
    ''' for the checked player color, giving cell_status_out. If neither color is checked it sets
    ''' error_mes and returns False, with a message only in input_mode 3. PlayerColor is set to
    ''' Black on every call.
    ''' </summary>
    Function output_s() As Boolean

        half_pic(upside)
        cell_status_out = cell_status & "*"
        PlayerColor = CellStatus.Black
        If rd_c_black.Checked = True Then
            cell_status_out = cell_status_out & "*"
        ElseIf rd_c_white.Checked = True Then
            cell_status_out = cell_status_out & "O"
        Else
            If input_mode = 3 Then
                MsgBox("自分の色が設定されていません。")
            End If

            error_mes = True
            Return False
        End If
        If lbl_nm.Text <> "0" Then
        End If

        Return True

    End Function


    ''' <summary>
    ''' Parses Line_data. When the user's color differs from the record's starting color, it plays
    ''' the first recorded move for the other side after a one-second pause, so the user's first
    ''' move comes next. Turn is then set to PlayerColor.
    ''' </summary>
    Private Sub Start()
        Dim cell As Cell
        PictureBox1.Enabled = True
        lbl_nm.Text = CStr(Grid.Item(CellStatus.Black) + Grid.Item(CellStatus.White) - 4)
        lbl_nm.Update()
        Max = Len(Line_data) / 2
        For i = 1 To Max
            O_Order(i) = Mid(Line_data, 1 + 2 * (i - 1), 2)
        Next
        analyze()
        number_show()
        If PlayerColor = initial_color Then

        Else

            ' DoEvents repaints the board before the thread sleeps.
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)
            Number = Number + 1
            If initial_color = 1 Then
                Turn = CellStatus.Black
            Else
                Turn = CellStatus.White
            End If

            cell = Grid.Cells(Cell_x(Number), cell_y(Number))
            If Grid.Put(Turn, Cell_x(Number), cell_y(Number), upside) = True Then
                xp_n = Cell_x(Number)
                yp_n = cell_y(Number)

                ChangeTurn()
            End If
            PictureBox1.Enabled = True
        End If
        If PlayerColor = CellStatus.Black Then
            Turn = CellStatus.Black
        Else
            Turn = CellStatus.White
        End If

    End Sub

    ''' <summary>
    ''' Draws the grid with the last move, the cross flag and the orientation. Every Invalidate call
    ''' elsewhere ends up here.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Grid.Draw(e.Graphics, xp_n, yp_n, cross, upside)
    End Sub

    ''' <summary>
    ''' Called after each legal move. It refreshes the move count, then checks, in order: a full
    ''' board, neither side able to move, and one side with no stones. Each of these ends the game
    ''' through end_exe with a result message. Otherwise it hands the turn over, and if the new side
    ''' has no legal move it records a pass and gives the turn back.
    ''' </summary>
    Sub ChangeTurn()
        PictureBox1.Invalidate()


        ' Moves so far equal stones minus the four starting ones: 10 black and 8 white give 14.
        lbl_nm.Text = CStr(Grid.Item(CellStatus.Black) + Grid.Item(CellStatus.White) - 4)
        lbl_nm.Update()
        ' Once Number reaches 60, only the redraw and the count run: no end check and no turn
        ' change.
        If Number >= 60 Then
        ElseIf (Grid.Item(CellStatus.Nothing) = 0) Then
            If (Grid.Item(CellStatus.Black) > Grid.Item(CellStatus.White)) Then
                MsgBox(Str(Grid.Item(CellStatus.Black)) & "対" & Str(Grid.Item(CellStatus.White)) & "で黒の勝ち")
                end_exe()
                num_count = num_count + 1
            ElseIf (Grid.Item(CellStatus.Black) < Grid.Item(CellStatus.White)) Then
                MsgBox(Str(Grid.Item(CellStatus.Black)) & "対" & Str(Grid.Item(CellStatus.White)) & "で白の勝ち")
                end_exe()
                num_count = num_count + 1
            Else
                MsgBox("引き分け")
                end_exe()
                num_count = num_count + 1
            End If

        Else
            If (Grid.PuttableCount(CellStatus.Black) = 0) And (Grid.PuttableCount(CellStatus.White) = 0) Then
                If (Grid.Item(CellStatus.Black) > Grid.Item(CellStatus.White)) Then
                    MsgBox(Str(Grid.Item(CellStatus.Black)) & "対" & Str(Grid.Item(CellStatus.White)) & "で黒の勝ち")
                    end_exe()
                    num_count = num_count + 1
                ElseIf (Grid.Item(CellStatus.Black) < Grid.Item(CellStatus.White)) Then
                    MsgBox(Str(Grid.Item(CellStatus.Black)) & "対" & Str(Grid.Item(CellStatus.White)) & "で白の勝ち!")
                    end_exe()
                    num_count = num_count + 1
                Else
                    MsgBox("引き分け")
                    end_exe()
                    num_count = num_count + 1
                End If

            ElseIf (Grid.Item(CellStatus.Black) = 0) Then
                MsgBox("白の勝ち")
                end_exe()
                num_count = num_count + 1
            ElseIf (Grid.Item(CellStatus.White) = 0) Then
                MsgBox("黒の勝ち")
                end_exe()
                num_count = num_count + 1
            Else
                If (Turn = CellStatus.Black) Then
                    Turn = CellStatus.White
                    CellStatus_now = CellStatus.White
                Else
                    Turn = CellStatus.Black
                    CellStatus_now = CellStatus.Black
                End If
                ' Pass: the side now on turn has no legal move. For example, after Black moves and
                ' White has none, Number is logged in path_n and Turn returns to Black. back_mode
                ' suppresses the message while back_exe_Click rebuilds the board.
                If (Grid.PuttableCount(Turn) = 0) Then
                    path_c = path_c + 1
                    path_n(path_c) = Number

                    If back_mode = True Then
                        If Turn = CellStatus.Black Then
                            Turn = CellStatus.White
                            CellStatus_now = CellStatus.White

                        Else
                            Turn = CellStatus.Black
                        End If
                    Else
                        MsgBox("パスです")
                        If Turn = CellStatus.Black Then
                            Turn = CellStatus.White
                            CellStatus_now = CellStatus.White
                        Else
                            Turn = CellStatus.Black

                        End If
                    End If

                End If
                num_count = num_count + 1
                number_show()


            End If
        End If
    End Sub
    ''' <summary>
    ''' Outside input_mode 5, a run with no wrong guesses only shows the end message, sets
    ''' end_status and returns. With wrong guesses the count is shown. For input_mode 0 or below
    ''' the session is then reset, saved, reloaded and the board disabled.
    ''' </summary>
    Sub end_exe()
        If input_mode = 5 Then
        Else
            If error_num > 0 Then
                MsgBox(error_num & "回間違えました")
            Else
                MsgBox("終了です")
                end_status = True

                Exit Sub
            End If

        End If

        end_status = True
        If input_mode = 5 Then
        ElseIf input_mode <= 0 Then
            cross = False
            end_status = True
            num_count = 0
            error_num = 0
            output_data()
            input_data()
            display_c()
            PictureBox1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Board click. In input mode it places a free move for Turn and appends its notation to
    ''' txt_kifu. In output mode it quizzes: the click must hit the record's next move. A wrong
    ''' click counts an error and plays the right move anyway, and then the program plays the
    ''' recorded reply.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim Cell As Cell
        If bord_input_mode Then
            ' mode is set to 0 right before the test, so the click goes on to the branch that
            ' places a stone.
            mode = 0
            Dim P As New System.Drawing.Point()
            If mode = 1 Then
                P = PictureBox1.PointToClient(Cursor.Position)
            Else
                end_status = False
                P = PictureBox1.PointToClient(Cursor.Position)
                ' Sets X_Now and Y_Now from the click. A click outside the 8 × 8 area leaves them
                ' at their previous values.
                CellFromPoint(P.X, P.Y, upside)
                If Grid.Put(Turn, X_Now, Y_Now, upside) = True Then
                    ' Number counts only legal moves, and is advanced before ChangeTurn reads it.
                    Number = Number + 1
                    Cell = Grid.CellFromPoint(P.X, P.Y, upside)
                    Cell.Status = Turn
                    ChangeTurn()
                    PictureBox1.Invalidate()
                    kifu()

                End If
            End If
            number_show()
        ElseIf bord_output_mode Then
            Dim P As New System.Drawing.Point()
            Dim Cell_s As Cell
            P = PictureBox1.PointToClient(Cursor.Position)
            ' Number now names the move the user is expected to play.
            Number = Number + 1

            CellFromPoint(P.X, P.Y, upside)
            ' A correct click plays the move. Otherwise the next branch runs only when the
            ' expected coordinates are not (0, 0), which is both cell a1 and what a cleared move
            ' past the record's end reads. So when the expected move is a1, a wrong click is
            ' neither counted nor played.
            If (X_Now = Cell_x(Number)) And (Y_Now = cell_y(Number)) Then
                If Grid.Put(Turn, X_Now, Y_Now, upside) = True Then
                    Cell = Grid.CellFromPoint(P.X, P.Y, upside)
                    Cell.Status = Turn
                    xp_n = X_Now
                    yp_n = Y_Now
                    ChangeTurn()
                End If
            ElseIf (Cell_x(Number) <> 0 Or cell_y(Number) <> 0) Then
                MsgBox("!")
                error_num = error_num + 1
                Cell_s = Grid.Cells(Cell_x(Number), cell_y(Number))
                If Grid.Put(Turn, Cell_x(Number), cell_y(Number), upside) = True Then

                    xp_n = Cell_x(Number)
                    yp_n = cell_y(Number)


                    ChangeTurn()
                End If
            End If

            ' Reaching the record's last move ends the quiz.
            If (end_status = False) And (Number = Max) Then
                MsgBox("終了です")
                end_exe()
            End If

            If end_status = False Then
                If path = True Then
                    If Turn = PlayerColor Then
                        path = False
                        PictureBox1.Enabled = True
                        end_status = False
                        Exit Sub
                    End If

                End If
                ' Plays the recorded reply. With path False the loop exits after one reply, so
                ' each click advances the record by two moves.
                Do

                    exe_c()
                    If (end_status = False) And (Number = Max) Then

                        MsgBox("終了です")
                        end_exe()

                    End If

                    If path = True Then
                        If Not Turn = PlayerColor Then
                            path = False
                        Else
                            Exit Do
                        End If
                    Else
                        Exit Do

                    End If

                Loop
            End If
            ' The board stays disabled once the record has ended.
            PictureBox1.Enabled = Not end_status
            end_status = False
        End If

    End Sub

    ''' <summary>
    ''' Plays the next recorded move for Turn. The board is disabled during a half-second pause, and
    ''' an illegal move is skipped without handing over the turn.
    ''' </summary>
    Sub exe_c()
        Dim Cell As Cell

        Number = Number + 1
        PictureBox1.Enabled = False
        ' DoEvents repaints the user's move before the pause.
        Application.DoEvents()
        System.Threading.Thread.Sleep(500)

        Cell = Grid.Cells(Cell_x(Number), cell_y(Number))
        If Grid.Put(Turn, Cell_x(Number), cell_y(Number), upside) = True Then
            xp_n = Cell_x(Number)
            yp_n = cell_y(Number)
            ChangeTurn()
        End If

    End Sub

    ''' <summary>
    ''' Maps a click in PictureBox1 pixels to a cell. Squares are 48 pixels wide and start 15 pixels
    ''' in, so an X in (15 + 48n, 63 + 48n] gives column n. Example: X 100, Y 200 gives X_Now 1 and
    ''' Y_Now 3 (b4); with pp False both are mirrored to 6 and 4. A coordinate outside 16-399 leaves
    ''' its field unchanged.
    ''' </summary>
    Sub CellFromPoint(ByVal X As Integer, ByVal Y As Integer, ByVal pp As Boolean)
        Dim ii As Integer

        Dim x2 As Integer
        Dim y2 As Integer
        If pp = True Then
            For ii = 0 To 7
                If X > ii * 48 + 15 And X <= (ii + 1) * 48 + 15 Then
                    X_Now = ii
                End If
            Next
            For ii = 0 To 7
                If Y > ii * 48 + 15 And Y <= (ii + 1) * 48 + 15 Then
                    Y_Now = ii
                End If
            Next
        Else
            For ii = 0 To 7
                If X > ii * 48 + 15 And X <= (ii + 1) * 48 + 15 Then
                    x2 = 7 - ii
                    X_Now = x2
                End If
            Next
            For ii = 0 To 7
                If Y > ii * 48 + 15 And Y <= (ii + 1) * 48 + 15 Then
                    y2 = 7 - ii
                    Y_Now = y2
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Converts up to select_data_no move lists in O_Order2 into Cell_x2 and cell_y2, with max2
    ''' giving each list's length. Indexes run (move, list), matching O_Order2.
    ''' </summary>
    Sub analyze_2(ByVal select_data_no As Integer)
        Dim iii As Integer
        For i = 1 To select_data_no
            For iii = 1 To max2(i)
                XPoint_Get(O_Order2(iii, i))
                YPoint_Get(O_Order2(iii, i))
                Cell_x2(iii, i) = X_Now_P
                cell_y2(iii, i) = Y_Now_P
            Next
        Next

    End Sub
    ''' <summary>
    ''' Clears the board with Initialize_4, the three text boxes and both snapshot strings.
    ''' </summary>
    Sub mode_out()
        Grid.Initialize_4()
        PictureBox1.Invalidate()
        txt_kifu.Clear()

        txt_kifu2.Clear()
        txt_memo.Clear()

        cell_status = ""
        kifu_status = ""
    End Sub
    ''' <summary>
    ''' Switches to output mode and clears the text boxes and snapshots without touching the board.
    ''' It also enables the step-mode button file_exe3.
    ''' </summary>
    Sub mode_out2()
        bord_input_mode = False
        bord_output_mode = True
        txt_kifu.Clear()

        txt_kifu2.Clear()
        txt_memo.Clear()

        cell_status = ""
        kifu_status = ""
        file_exe3.Enabled = True

    End Sub

    ''' <summary>
    ''' Saves the store, then starts over with a fresh normal-orientation board in output mode.
    ''' back_mode is cleared so pass messages show again.
    ''' </summary>
    Private Sub exe_Click(sender As System.Object, e As System.EventArgs) Handles exe.Click
        end_status = False
        back_mode = False
        output_data()
        PictureBox1.Enabled = True
        bord_input_mode = False
        bord_output_mode = True
        upside = True
        Grid = New ReverseGrid(upside)

        Grid.Initialize()
        PictureBox1.Invalidate()
        initialize()

        number_show()
        txt_memo.Clear()
        exe.Focus()
    End Sub

    ''' <summary>
    ''' Resets the play state shared by the replay and input paths: parsed moves, Number, Max, Turn,
    ''' path and end flags, text boxes, radio buttons and pickers. It reinitialises the current Grid
    ''' without replacing it, so the orientation stays. Slot data and the file are not changed.
    ''' </summary>
    Sub initialize()
        Dim ii As Integer
        Dim iii As Integer
        insert_memo = ""
        comb_int()
        ' Clears moves 1-60; the nested loop also clears O_Order2 for lists 1-60.
        For ii = 1 To 60
            Cell_x(ii) = 0
            cell_y(ii) = 0
            O_Order(ii) = ""
            For iii = 1 To 60
                O_Order2(ii, iii) = ""
            Next
        Next
        For ii = 1 To folda_data_no * colum_data
            show_x(ii) = 0
            show_y(ii) = 0
        Next

        Data_del_c.Checked = False
        Grid.Initialize()
        PictureBox1.Invalidate()
        Turn = CellStatus.Black
        Number = 0
        path = False
        end_status = False

        Line_data = ""
        txt_kifu.Clear()
        txt_kifu.Update()

        txt_kifu2.Clear()
        txt_kifu2.Update()
        lbl_button_memo.Text = "タイトル"

        rd_c_black.Checked = True
        path = False
        end_status = False

        Max = 0

        For ii = 1 To 60
            Cell_x(ii) = 0
            cell_y(ii) = 0
            O_Order(ii) = ""

        Next

    End Sub


    ''' <summary>
    ''' Replays the parsed record from move 1 on the current board. In output mode it pauses 1000
    ''' minus TrackBar1's value between moves, so a value of 700 gives 300 ms. It stops early at the
    ''' slot's comment move and shows the comment in txt_kifu. An illegal move is skipped without
    ''' handing over the turn.
    ''' </summary>
    Private Sub Start_3()
        Dim Cell As Cell
        PictureBox1.Enabled = True

        Max = Len(Line_data) / 2
        For i = 1 To Max
            O_Order(i) = Mid(Line_data, 1 + 2 * (i - 1), 2)
        Next

        analyze()
        If move_p = 1 Then
            Turn = CellStatus.Black
        Else
            Turn = CellStatus.White
        End If

        For i = 1 To Max
            Number = Number + 1
            If bord_output_mode = True Then
                Application.DoEvents()
                ' DoEvents lets the board repaint before each pause.
                System.Threading.Thread.Sleep(1000 - TrackBar1.Value)
            End If

            Cell = Grid.Cells(Cell_x(Number), cell_y(Number))
            If Grid.Put(Turn, Cell_x(Number), cell_y(Number), True) = True Then
                xp_n = Cell_x(Number)
                yp_n = cell_y(Number)

                ChangeTurn()

                ' Number is at least 1 here, so a comment_num of 0 never stops the replay.
                If Number = comment_num(selected_x, selected_y) Then
                    txt_kifu.Text = comment_memo(selected_x, selected_y)
                    Exit For
                End If
            End If
        Next
        If Not ended = True Then
        End If
        ended = False
        exe.Enabled = True
    End Sub

    ''' <summary>
    ''' Turns O_Order(1..Max) into Cell_x and cell_y through XPoint_Get and YPoint_Get, so f5
    ''' becomes (5, 4). Those subs write only on a match, so a token that does not match keeps the
    ''' previous token's coordinate.
    ''' </summary>
    Sub analyze()
        Dim i As Integer
        For i = 1 To Max
            XPoint_Get(O_Order(i))
            YPoint_Get(O_Order(i))
            Cell_x(i) = X_Now_P
            cell_y(i) = Y_Now_P
        Next


    End Sub
    ''' <summary>
    ''' Maps the first character, a-h, to 0-7 in X_Now_P by searching XStr.
    ''' </summary>
    Sub XPoint_Get(ByVal Str As String)
        Dim ii As Integer
        Dim string_tmp As String
        string_tmp = Mid(Str, 1, 1)
        For ii = 1 To 8
            If string_tmp = XStr(ii) Then
                X_Now_P = ii - 1
            End If
        Next

    End Sub
    ''' <summary>
    ''' Maps the second character, 1-8, to 0-7 in Y_Now_P.
    ''' </summary>
    Sub YPoint_Get(ByVal Str As String)
        Dim ii As Integer
        Dim string_tmp As String
        Dim byte_tmp As Integer
        string_tmp = Mid(Str, 2, 1)
        ' Val gives 0 for a non-digit or an empty string, which matches no row.
        byte_tmp = Val(string_tmp)
        For ii = 1 To 8
            If byte_tmp = ii Then
                Y_Now_P = ii - 1
            End If
        Next

    End Sub


    ''' <summary>
    ''' Enters step mode for the text in txt_kifu2. selected_x and selected_y are set to 0, so later
    ''' comment lookups read the unused row 0 instead of a slot.
    ''' </summary>
    Private Sub file_exe3_Click(sender As System.Object, e As System.EventArgs) Handles file_exe3.Click
        bord_input_mode = True
        bord_output_mode = False
        game_in()
        selected_x = 0
        selected_y = 0
    End Sub

    ''' <summary>
    ''' Starts an empty board for input and parses the text in txt_kifu2 as the moves that forward
    ''' and back step through, from move 0.
    ''' </summary>
    Sub game_in()
        Grid.Initialize_4()
        PictureBox1.Invalidate()
        txt_kifu.Clear()

        txt_memo.Clear()


        cell_status = ""
        kifu_status = ""
        rd_c_black.Checked = True
        rd_c_white.Checked = False
        ' Whatever txt_kifu2 holds becomes the move list, with the same two-characters-per-move
        ' rule and half-to-even rounding of Max.
        Line_data = txt_kifu2.Text
        Grid.Initialize()
        PictureBox1.Invalidate()

        PictureBox1.Enabled = True
        Max = Len(Line_data) / 2
        For i = 1 To Max
            O_Order(i) = Mid(Line_data, 1 + 2 * (i - 1), 2)
        Next
        analyze()
        Turn = CellStatus.Black
        Number = 0
    End Sub

    ''' <summary>
    ''' Steps one move ahead in the parsed record. Number stops at Max, so pressing at the end calls
    ''' Put for the last move again. The step then shows the moves so far in txt_kifu2, shows the
    ''' comment if Number is the slot's comment move, and redraws the board from a fresh snapshot
    ''' through pic_start.
    ''' </summary>
    Private Sub forward_exe_Click(sender As System.Object, e As System.EventArgs) Handles forward_exe.Click
        bord_input_mode = True
        bord_output_mode = False
        back_mode = False
        If bord_input_mode = True And Number >= 0 Then

            If Number < Max Then
                Number = Number + 1
            End If

            ' Radio buttons show the side to move by parity: after move 3 (odd) White is checked,
            ' and after move 4 Black is.
            If Number / 2 = Int(Number / 2) Then
                rd_c_black.Checked = True
                rd_c_black.Checked = True
                rd_c_black.Update()
            Else
                rd_c_white.Checked = True
                rd_c_white.Checked = True
                rd_c_white.Update()
            End If

            thisCell_s = Grid.Cells(Cell_x(Number), cell_y(Number))
            If Grid.Put(Turn, Cell_x(Number), cell_y(Number), upside) = True Then
                xp_n = Cell_x(Number)
                yp_n = cell_y(Number)

                ChangeTurn()

            End If
            '-------------------------------------
            Dim str_b As String
            ' Example: Number 3 keeps the first six characters, such as f5d6c3. Setting Text runs
            ' txt_kifu2_TextChanged, which returns at once in input_mode 0, -1 or 2.
            str_b = Line_data
            str_b = Mid(str_b, 1, Number * 2)
            txt_kifu2.Text = str_b
            txt_kifu2.Update()
            If Number = comment_num(selected_x, selected_y) Then
                txt_kifu.Text = comment_memo(selected_x, selected_y)
                txt_kifu.Update()
            Else
                txt_kifu.Text = ""
                txt_kifu.Update()
            End If
            '------------------------------------
            pic_start()

        End If
    End Sub

    ''' <summary>
    ''' Steps back by resetting the board and replaying moves 1 to the new Number from Black; from
    ''' move 5 it replays moves 1-4. With back_mode set, ChangeTurn still handles passes during the
    ''' replay but shows no message.
    ''' </summary>
    Private Sub back_exe_Click(sender As System.Object, e As System.EventArgs) Handles back_exe.Click
        back_mode = True
        bord_input_mode = True
        bord_output_mode = False
        If Number > 0 Then
            Number = Number - 1
            Grid.Initialize()
            PictureBox1.Invalidate()
            Turn = CellStatus.Black
            ' Illegal moves are skipped here just as in forward play, so the rebuilt position
            ' matches stepping forward from the start.
            For i = 1 To Number
                thisCell_s = Grid.Cells(Cell_x(i), cell_y(i))
                If Grid.Put(Turn, Cell_x(i), cell_y(i), upside) = True Then
                    xp_n = Cell_x(i)
                    yp_n = cell_y(i)

                    ChangeTurn()

                End If
            Next
            Dim str_b As String
            str_b = Line_data
            str_b = Mid(str_b, 1, Number * 2)
            txt_kifu2.Text = str_b
            txt_kifu2.Update()
            pic_start()
            ' The comment box is cleared only for a slot loaded from the store, and only when the
            ' new Number is not its comment move.
            If selected_x <> 0 Then
                If Not Number = comment_num(selected_x, selected_y) Then
                    txt_kifu.Text = ""
                    txt_kifu.Update()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes a board snapshot through output_s and passes it to Grid.Initialize_3, then refreshes
    ''' the counts and re-enables the board. move_c keeps stones minus four, which send_data later
    ''' stores as the comment move.
    ''' </summary>
    Sub pic_start()
        move_c = Grid.Item(CellStatus.Black) + Grid.Item(CellStatus.White) - 4
        If lbl_nm.Text <> "0" Then
        End If
        output_s()
        Grid.Initialize_3(cell_status)
        PictureBox1.Invalidate()
        number_show()
        mode = 0
        PictureBox1.Enabled = True
    End Sub

    ''' <summary>
    ''' Stores the current record through send_data, then resets to a fresh normal-orientation board
    ''' in output mode.
    ''' </summary>
    Private Sub send_exe_Click(sender As System.Object, e As System.EventArgs) Handles send_exe.Click
        send_data()
        end_status = False
        output_data()
        PictureBox1.Enabled = True
        bord_input_mode = False
        bord_output_mode = True
        upside = True
        Grid = New ReverseGrid(upside)

        Grid.Initialize()
        PictureBox1.Invalidate()

        number_show()
        txt_memo.Clear()
        exe.Focus()
    End Sub

    ''' <summary>
    ''' Saves and reloads first, so the new entry is placed into the saved data and the reload keeps
    ''' the auto reverse and speed settings. Target rules: column Auto, or a taken slot, gives the
    ''' first empty slot. A chosen column with slot Auto gives the first empty slot in that column.
    ''' Otherwise the chosen column and slot are used.
    ''' </summary>
    Sub send_data()
        Dim i As Integer
        Dim ii As Integer

        output_data()
        input_data()
        If input_mode = 1 Then
            pic_start()
        End If
        Max = Len(txt_kifu.Text) / 2
        number_show()

        ' Combo indexes equal column and slot numbers; 0 means Auto.
        hajime1 = Comb_1.SelectedIndex
        hajime2 = Comb_2.SelectedIndex
        Dim kifu_input As String
        ' No record text: only the title is stored, and it reaches the file only when both a
        ' column and a slot are chosen. With either picker on Auto the send stops at m10 with a
        ' message.
        If txt_kifu2.Text = "" Then
            memo(hajime1, hajime2) = txt_memo.Text
            If Comb_1.SelectedIndex = 0 Or Comb_2.SelectedIndex = 0 Then
                GoTo m10
            End If
        Else
            ' Column Auto, or a chosen slot that already holds a record, falls through to the first
            ' empty slot in the whole store.
            If Comb_1.SelectedIndex = 0 Or Not kifu_data(Comb_1.SelectedIndex, Comb_2.SelectedIndex) = "" Then
                move_c = Val(lbl_nm.Text)
                For i = 1 To folda_data_no
                    For ii = 1 To colum_data
                        If kifu_data(i, ii) = "" Then
                            ' The scan runs column by column, so with a1-a3 filled the record goes
                            ' to a4. If every slot is filled, the indexes keep the combo values.
                            hajime1 = i
                            hajime2 = ii
                            GoTo 10
                        End If
                    Next
                Next
10:
            ElseIf Not Comb_1.SelectedIndex = 0 And Comb_2.SelectedIndex = 0 Then
                ' Column chosen, slot Auto: the first free slot in that column.
                i = Comb_1.SelectedIndex
                For ii = 1 To colum_data
                    If kifu_data(i, ii) = "" Then
                        hajime1 = i
                        hajime2 = ii
                        GoTo 20
                    End If
                Next
20:
            Else
                hajime1 = Comb_1.SelectedIndex
                hajime2 = Comb_2.SelectedIndex
            End If
            ' Player color as stored in the file: 1 for Black, 2 for White.
            If rd_c_black.Checked = True Then
                player_c(hajime1, hajime2) = 1
            Else
                player_c(hajime1, hajime2) = 2
            End If
            ' The comment is tied to move_c: the value pic_start left, or in the Auto branch the
            ' count read from lbl_nm.
            comment_num(hajime1, hajime2) = move_c
            comment_memo(hajime1, hajime2) = txt_kifu.Text
            kifu_input = txt_kifu2.Text
            ' kifu_data keeps at most 128 characters, 64 moves; rec keeps the full text.
            kifu_data(hajime1, hajime2) = Mid(kifu_input, 1, 128)
            rec(hajime1, hajime2) = kifu_input
        End If
        ' Newlines are removed and commas turned into periods so the title stays one CSV field. An
        ' empty title is stored as dummy.
        txt_memo.Text = txt_memo.Text.Replace(Environment.NewLine, "")
        If txt_memo.Text.Length = 0 Then
            memo(hajime1, hajime2) = "dummy"
        Else
            Dim str As String = txt_memo.Text
            If str.IndexOf(",") >= 0 Then
                memo(hajime1, hajime2) = str.Replace(",", ".")
            Else
                memo(hajime1, hajime2) = str
            End If
        End If
        ' The message names the target, such as c5, and the reload and display_c then repaint
        ' every slot button from the saved file.
        output_data()
        MsgBox(al_c(hajime1) & hajime2 & "に送りました")
        input_data()
        Grid.Initialize()
        display_c()
        Exit Sub
m10:
        MsgBox("送り先が指定されていないので、処理を中止します")
    End Sub
    ''' <summary>
    ''' Repaints every slot button with its title and a white background, and every group label with
    ''' its name. It finds each control by name in a fresh table of all controls and scans the whole
    ''' table once per name, for 216 names. An unnamed label shows lbl_ plus the column letter only,
    ''' without the group digit that Form1_Load adds.
    ''' </summary>
    Sub display_c()
        Dim i As Integer
        Dim i2 As Integer
        Dim replace1 As String
        Dim cnt3 As System.Windows.Forms.Control
        Dim cnt33 As System.Windows.Forms.Control
        Dim checkbox1 As CheckBox
        Dim hashTable As Hashtable = CreateControlCollection(Me)


        For i = 1 To 8
            For i2 = 1 To colum_data
                replace1 = al_c(i) & Mid(Str(i2), 2)
                ' A button name such as c17 matches exactly one slot button.
                For Each cnt3 In hashTable.Values
                    If cnt3.Name = replace1 Then
                        cnt3.Text = memo(i, i2)
                        cnt3.BackColor = FrontBrush.Color
                        cnt3.Update()
                    End If
                Next
                For Each cnt33 In hashTable.Values
                    If TypeName(cnt33) = "CheckBox" Then
                        checkbox1 = CType(cnt33, System.Windows.Forms.CheckBox)
                        If checkbox1.Name = "ckb" & replace1 Then
                        End If
                    End If

                Next
            Next
        Next

        For i = 1 To 8
            For i2 = 1 To 3
                replace1 = "lbl_" & al_c(i) & i2
                For Each cnt33 In hashTable.Values
                    If cnt33.Name = replace1 Then
                        ' Labels are restyled here as well, so their look stays the same after a
                        ' rename.
                        If lbl_name(i, i2) = "" Then
                            cnt33.Text = "lbl_" & al_c(i)
                        Else
                            cnt33.Text = lbl_name(i, i2)
                        End If
                        cnt33.BackColor = Color.Orange
                        cnt33.Font = New Font("MS UI Gothic", 9)
                        cnt33.AutoSize = True
                        cnt33.Update()
                    End If
                Next
            Next
        Next
    End Sub

    Private Sub ck_diagram_change_CheckedChanged(sender As System.Object, e As System.EventArgs)
        output_data()
    End Sub

    ''' <summary>
    ''' Shows the black and white stone counts and the move count, which is stones minus 4 because
    ''' the board starts with four stones.
    ''' </summary>
    Sub number_show()
        lbl_b_num.Text = Grid.Item(CellStatus.Black)
        lbl_w_num.Text = Grid.Item(CellStatus.White)
        lbl_nm.Text = CStr(Grid.Item(CellStatus.Black) + Grid.Item(CellStatus.White) - 4)
        lbl_b_num.Update()
        lbl_w_num.Update()
        lbl_nm.Update()
    End Sub

    ''' <summary>
    ''' Every change to txt_kifu2 runs this, including changes made in code. In input_mode 0, -1 or
    ''' 2 it does nothing. Otherwise it switches to input mode, scrolls to the start, clears the
    ''' title and comment boxes, resets the color to Black and sets input_mode 4.
    ''' </summary>
    Private Sub txt_kifu2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_kifu2.TextChanged
        If input_mode = 0 Or input_mode = -1 Or input_mode = 2 Then
            Exit Sub
        End If

        txt_kifu2.SelectionStart = 0
        txt_kifu2.Focus()
        txt_kifu2.ScrollToCaret()
        bord_input_mode = True
        bord_output_mode = False
        txt_memo.Clear()
        txt_kifu.Clear()

        rd_c_black.Checked = True
        rd_c_white.Checked = False
        input_mode = 4

    End Sub

    ''' <summary>
    ''' Resets play to a blank output-mode session. It also runs when input_data changes Checked
    ''' while loading the file. The new orientation takes effect when the next slot is loaded, since
    ''' only the load paths read the checkbox to set upside.
    ''' </summary>
    Private Sub ck_auto_reverse_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ck_auto_reverse.CheckedChanged
        bord_input_mode = False
        bord_output_mode = True
        initialize()

        number_show()
        txt_memo.Clear()
        exe.Focus()
    End Sub

    ''' <summary>
    ''' A right press on a slot button starts a drag: it stores the slot in selected_x and
    ''' selected_y and blanks the button text. display_c writes the titles back after a completed
    ''' drop. Presses are ignored during a replay.
    ''' </summary>
    Private Sub Buttons_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        Dim AA As Integer
        Dim ii2 As Integer
        Dim ii As Integer
        Dim testdata As String  '-------------------------------------
        Dim replacedata2 As String
        If e.Button = Windows.Forms.MouseButtons.Right And show_disp = False Then
            testdata = CType(sender, Button).Name
            CType(sender, Button).Text = ""
            replacedata2 = Mid(testdata, 1, 2)
            replacedata2 = alf_make(replacedata2)
            For ii = 1 To 8
                If al_c(ii) = replacedata2 Then
                    ii2 = ii
                    Exit For
                End If
            Next
            AA = testdata.Substring(replacedata2.Length, testdata.Length - replacedata2.Length)
            selected_x = ii2
            selected_y = AA
        End If
    End Sub

    ''' <summary>
    ''' e.Location is relative to the button, so the button's own position is added to get the form
    ''' point for GetChildAtPoint. Example: a release at (10, 5) in a button at (500, 50) gives
    ''' (510, 55). A release over anything but an entry button, whose name is a letter and a number,
    ''' is ignored.
    ''' </summary>
    Private Sub Buttons_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right And show_disp = False Then
            Dim ctl3 As System.Windows.Forms.Control
            Dim pt As System.Drawing.Point
            Dim btn As Button
            Dim x As Integer
            Dim y As Integer
            Dim ii As Integer
            Dim AA As Integer
            Dim ii2 As Integer
            Dim testdata As String  '-------------------------------------
            Dim replacedata2 As String
            btn = CType(sender, Button)
            x = e.Location.X + btn.Location.X
            y = e.Location.Y + btn.Location.Y
            pt = New System.Drawing.Point(x, y)
            ctl3 = Me.GetChildAtPoint(pt)
            ' Entry buttons are the only form children whose name after the first character is a
            ' number: c17 gives 17, while lbl_a1 gives bl_a1 and is skipped.
            If ctl3 Is Nothing OrElse Not IsNumeric(Mid(ctl3.Name, 2)) Then
            Else
                testdata = ctl3.Name
                replacedata2 = Mid(testdata, 1, 2)
                replacedata2 = alf_make(replacedata2)
                For ii = 1 To 8
                    If al_c(ii) = replacedata2 Then
                        ii2 = ii
                        Exit For
                    End If
                Next
                AA = testdata.Substring(replacedata2.Length, testdata.Length - replacedata2.Length)
                selected_x2 = ii2
                selected_y2 = AA
                ' Dropping on the same slot swaps nothing, but the title below can still be
                ' replaced.
                If selected_x = selected_x2 And selected_y = selected_y2 Then
                Else
                    ' All nine per-slot values move together, so a new per-slot array has to be
                    ' added to all three blocks or it would stay behind.
                    memo_v = memo(selected_x, selected_y)
                    kifu_data_v = kifu_data(selected_x, selected_y)
                    initial_c_v = initial_c(selected_x, selected_y)
                    player_c_v = player_c(selected_x, selected_y)
                    halfway_pic_data_v = halfway_pic_data(selected_x, selected_y)
                    kifu_data_nv = kifu_data_n(selected_x, selected_y)
                    rec_v = rec(selected_x, selected_y)
                    comment_num_v = comment_num(selected_x, selected_y)
                    comment_memo_v = comment_memo(selected_x, selected_y)

                    memo(selected_x, selected_y) = memo(selected_x2, selected_y2)
                    kifu_data(selected_x, selected_y) = kifu_data(selected_x2, selected_y2)
                    initial_c(selected_x, selected_y) = initial_c(selected_x2, selected_y2)
                    player_c(selected_x, selected_y) = player_c(selected_x2, selected_y2)
                    halfway_pic_data(selected_x, selected_y) = halfway_pic_data(selected_x2, selected_y2)
                    kifu_data_n(selected_x, selected_y) = kifu_data_n(selected_x2, selected_y2)
                    rec(selected_x, selected_y) = rec(selected_x2, selected_y2)
                    comment_num(selected_x, selected_y) = comment_num(selected_x2, selected_y2)
                    comment_memo(selected_x, selected_y) = comment_memo(selected_x2, selected_y2)

                    memo(selected_x2, selected_y2) = memo_v
                    kifu_data(selected_x2, selected_y2) = kifu_data_v
                    initial_c(selected_x2, selected_y2) = initial_c_v
                    player_c(selected_x2, selected_y2) = player_c_v
                    halfway_pic_data(selected_x2, selected_y2) = halfway_pic_data_v
                    kifu_data_n(selected_x2, selected_y2) = kifu_data_nv
                    rec(selected_x2, selected_y2) = rec_v
                    comment_num(selected_x2, selected_y2) = comment_num_v
                    comment_memo(selected_x2, selected_y2) = comment_memo_v

                    memo_v = ""
                    kifu_data_v = ""
                    initial_c_v = 0
                    player_c_v = 0
                    halfway_pic_data_v = ""
                    kifu_data_nv = 0
                    ck_v = ""
                    rec_v = ""
                    comment_num_v = 0
                    comment_memo_v = ""
                End If
                ' Text typed in txt_memo renames the drop target, with newlines removed and commas
                ' turned into periods.
                If txt_memo.Text <> "" Then
                    memo(selected_x2, selected_y2) = txt_memo.Text.Replace(Environment.NewLine, "").Replace(",", ".")
                    txt_memo.Text = ""
                    txt_memo.Update()
                End If
                ' Save, reload and repaint, which also restores the text blanked by
                ' Buttons_MouseDown.
                output_data()
                input_data()
                display_c()

            End If

        End If


    End Sub

    ''' <summary>
    ''' The file is saved and reloaded on every label press.
    ''' </summary>
    Private Sub Label_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ' The save and reload come before the button test, so they also run on a left press.
        output_data()
        input_data()
        Dim ii As Integer
        Dim testdata As String  '-------------------------------------
        Dim replacedata2 As String
        Dim AA As Integer
        Dim ii2 As Integer
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                testdata = CType(sender, Label).Name

                ' Label names are lbl_ plus the column letter and group digit: lbl_c2 gives column
                ' 3 from character 5 and group 2 from character 6.
                replacedata2 = Mid(testdata, 5, 1)
                For ii = 1 To 8
                    If al_c(ii) = replacedata2 Then
                        ii2 = ii
                        Exit For
                    End If
                Next
                AA = Val(Mid(testdata, 6, 1))
                selected_x = ii2
                selected_y = AA
            End If
        End If
    End Sub


    ''' <summary>
    ''' On a right release over a group label: if txt_memo holds text, the pressed label, not the
    ''' drop target, is renamed to it; otherwise the two labels swap names. The form point is built
    ''' as in Buttons_MouseUp, and the store is then saved, reloaded and shown.
    ''' </summary>
    Private Sub Label_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ctl3 As System.Windows.Forms.Control
            Dim pt As System.Drawing.Point
            Dim label1 As Label
            Dim x As Integer
            Dim y As Integer
            Dim ii As Integer
            Dim AA As Integer
            Dim ii2 As Integer
            Dim replacedata2 As String
            Dim testdata As String  '-------------------------------------
            testdata = ""
            replacedata2 = ""
            label1 = CType(sender, Label)
            x = e.Location.X + label1.Location.X
            y = e.Location.Y + label1.Location.Y
            pt = New System.Drawing.Point(x, y)
            ' Only a release over one of the column labels swaps or renames.
            ctl3 = Me.GetChildAtPoint(pt)
            If ctl3 Is Nothing OrElse Array.IndexOf(lblc, ctl3) < 0 Then
            Else
                testdata = ctl3.Name

                replacedata2 = Mid(testdata, 5, 1)
                For ii = 1 To 8
                    If al_c(ii) = replacedata2 Then
                        ii2 = ii
                        Exit For
                    End If
                Next
                AA = Val(Mid(testdata, 6, 1))
                selected_x2 = ii2
                selected_y2 = AA
                ' Both names are read before either is written, so the swap needs no further
                ' temporary.
                label_v2 = lbl_name(selected_x2, selected_y2)
                label_v = lbl_name(selected_x, selected_y)
                If txt_memo.Text <> "" Then
                    lbl_name(selected_x, selected_y) = txt_memo.Text.Replace(Environment.NewLine, "").Replace(",", ".")
                    txt_memo.Text = ""
                    txt_memo.Update()
                Else
                    lbl_name(selected_x, selected_y) = label_v2
                    lbl_name(selected_x2, selected_y2) = label_v
                End If

                output_data()
                input_data()
                display_c()
                label_v = ""
                label_v2 = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves and reloads, then replays each slot whose title equals Comb_name's text, in column and
    ''' slot order. The loop continues after a match, so a title used in several slots replays each
    ''' of them in turn. Loading follows the same steps as Button_Click, without the delete option
    ''' or the show_disp guard.
    ''' </summary>
    Private Sub search_exe_Click(sender As System.Object, e As System.EventArgs) Handles search_exe.Click
        Dim i As Integer
        Dim i2 As Integer
        output_data()
        input_data()
        For i = 1 To 8
            For i2 = 1 To 24
                If memo(i, i2) = Comb_name.Text Then
                    PictureBox1.Enabled = True
                    ck_auto_reverse.Update()
                    button_name()
                    mode_out2()
                    input_mode = 0
                    bord_output_mode = True
                    bord_input_mode = False
                    cross = True

                    ' The match becomes the current slot, so comment lookups during stepping use
                    ' it.
                    selected_x = i
                    selected_y = i2
                    initialize()
                    pic_data = halfway_pic_data(selected_x, selected_y)

                    If pic_data = "" Then
                        Grid.Initialize()
                        PictureBox1.Invalidate()
                    Else

                        Line_data = kifu_data(selected_x, selected_y)
                        txt_kifu2.Text = rec(selected_x, selected_y)
                        txt_kifu2.Text = "$$$$"
                        txt_kifu2.Update()

                        If Mid(Line_data, 1, 2) = "f5" Then
                            kifu_s = True
                        Else
                            kifu_s = False
                        End If
                        error_num = 0

                        Max = Len(Line_data) / 2
                        For ii = 1 To Max
                            O_Order(ii) = Mid(Line_data, 1 + 2 * (ii - 1), 2)
                        Next

                        analyze()   '---------------------------
                        Number = kifu_data_n(selected_x, selected_y)
                        initial_color = initial_c(selected_x, selected_y)
                        If initial_color = 1 Then
                            Turn = CellStatus.Black
                        Else
                            Turn = CellStatus.White
                        End If

                        PlayerColor = player_c(selected_x, selected_y)
                        ' Same orientation rule as Button_Click: normal for a Black player; for a
                        ' White player, rotated only when auto reverse is checked.
                        If PlayerColor = CellStatus.Black Then
                            upside = True
                            Grid = New ReverseGrid(upside)
                            rd_c_black.Checked = True
                        Else
                            If Not ck_auto_reverse.Checked = True Then
                                upside = True
                            Else
                                upside = False
                            End If
                            Grid = New ReverseGrid(upside)
                            rd_c_white.Checked = True
                        End If
                        ' initialize resets the parsed moves and Number, so the record is parsed
                        ' again below from rec.
                        initialize()

                        bord_input_mode = False
                        bord_output_mode = True
                        pic_data = halfway_pic_data(selected_x, selected_y)
                        Grid.Initialize_2(pic_data, upside)
                        PictureBox1.Invalidate()
                        Line_data = rec(selected_x, selected_y)
                        If Mid(Line_data, 1, 2) = "f5" Then
                            kifu_s = True
                        Else
                            kifu_s = False
                        End If
                        error_num = 0

                        Max = Len(Line_data) / 2
                        For ii = 1 To Max
                            O_Order(ii) = Mid(Line_data, 1 + 2 * (ii - 1), 2)
                        Next

                        analyze()   '---------------------------
                        Number = kifu_data_n(selected_x, selected_y)
                        initial_color = initial_c(selected_x, selected_y)
                        If initial_color = 1 Then
                            move_p = 1
                        Else
                            move_p = 2
                        End If
                        PlayerColor = player_c(selected_x, selected_y)
                        If PlayerColor = CellStatus.Black Then
                        Else
                        End If
                        PlayerColor = player_c(selected_x, selected_y)
                        lbl_button_memo.Text = memo(selected_x, selected_y)
                        Grid.Initialize_3(pic_data)
                        PictureBox1.Invalidate()
                        number_show()
                        Start_3()
                    End If
                End If
            Next
        Next
    End Sub
End Class
