<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_nm = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.exe = New System.Windows.Forms.Button()
        Me.lbl_w_num = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_b_num = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rd_c_white = New System.Windows.Forms.RadioButton()
        Me.rd_c_black = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_memo = New System.Windows.Forms.TextBox()
        Me.send_exe = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.back_exe = New System.Windows.Forms.Button()
        Me.forward_exe = New System.Windows.Forms.Button()
        Me.file_exe3 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_kifu = New System.Windows.Forms.TextBox()
        Me.txt_kifu2 = New System.Windows.Forms.TextBox()
        Me.Comb_1 = New System.Windows.Forms.ComboBox()
        Me.Comb_2 = New System.Windows.Forms.ComboBox()
        Me.ck_auto_reverse = New System.Windows.Forms.CheckBox()
        Me.Data_del_c = New System.Windows.Forms.CheckBox()
        Me.Comb_name = New System.Windows.Forms.ComboBox()
        Me.search_exe = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbl_button_memo = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(41, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(405, 398)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lbl_nm
        '
        Me.lbl_nm.AutoSize = True
        Me.lbl_nm.Location = New System.Drawing.Point(412, 550)
        Me.lbl_nm.Name = "lbl_nm"
        Me.lbl_nm.Size = New System.Drawing.Size(11, 12)
        Me.lbl_nm.TabIndex = 79
        Me.lbl_nm.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(365, 550)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 80
        Me.Label4.Text = "Moving"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(1173, 150)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(65, 45)
        Me.TrackBar1.TabIndex = 68
        '
        'exe
        '
        Me.exe.BackColor = System.Drawing.Color.Gainsboro
        Me.exe.Location = New System.Drawing.Point(1175, 42)
        Me.exe.Name = "exe"
        Me.exe.Size = New System.Drawing.Size(65, 23)
        Me.exe.TabIndex = 26
        Me.exe.Text = "初期化"
        Me.exe.UseVisualStyleBackColor = False
        '
        'lbl_w_num
        '
        Me.lbl_w_num.AutoSize = True
        Me.lbl_w_num.Location = New System.Drawing.Point(485, 550)
        Me.lbl_w_num.Name = "lbl_w_num"
        Me.lbl_w_num.Size = New System.Drawing.Size(11, 12)
        Me.lbl_w_num.TabIndex = 87
        Me.lbl_w_num.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(465, 550)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 12)
        Me.Label3.TabIndex = 86
        Me.Label3.Text = "W"
        '
        'lbl_b_num
        '
        Me.lbl_b_num.AutoSize = True
        Me.lbl_b_num.Location = New System.Drawing.Point(448, 550)
        Me.lbl_b_num.Name = "lbl_b_num"
        Me.lbl_b_num.Size = New System.Drawing.Size(11, 12)
        Me.lbl_b_num.TabIndex = 85
        Me.lbl_b_num.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(429, 550)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 12)
        Me.Label5.TabIndex = 84
        Me.Label5.Text = "B"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rd_c_white)
        Me.GroupBox3.Controls.Add(Me.rd_c_black)
        Me.GroupBox3.Location = New System.Drawing.Point(93, 565)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(70, 66)
        Me.GroupBox3.TabIndex = 96
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "あなたの色"
        '
        'rd_c_white
        '
        Me.rd_c_white.AutoSize = True
        Me.rd_c_white.Location = New System.Drawing.Point(13, 41)
        Me.rd_c_white.Name = "rd_c_white"
        Me.rd_c_white.Size = New System.Drawing.Size(35, 16)
        Me.rd_c_white.TabIndex = 1
        Me.rd_c_white.Text = "白"
        Me.rd_c_white.UseVisualStyleBackColor = True
        '
        'rd_c_black
        '
        Me.rd_c_black.AutoSize = True
        Me.rd_c_black.Checked = True
        Me.rd_c_black.Location = New System.Drawing.Point(13, 19)
        Me.rd_c_black.Name = "rd_c_black"
        Me.rd_c_black.Size = New System.Drawing.Size(35, 16)
        Me.rd_c_black.TabIndex = 0
        Me.rd_c_black.TabStop = True
        Me.rd_c_black.Text = "黒"
        Me.rd_c_black.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(188, 565)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 12)
        Me.Label1.TabIndex = 110
        Me.Label1.Text = "タイトル入力"
        '
        'txt_memo
        '
        Me.txt_memo.Location = New System.Drawing.Point(190, 587)
        Me.txt_memo.Multiline = True
        Me.txt_memo.Name = "txt_memo"
        Me.txt_memo.Size = New System.Drawing.Size(93, 35)
        Me.txt_memo.TabIndex = 109
        '
        'send_exe
        '
        Me.send_exe.Location = New System.Drawing.Point(391, 608)
        Me.send_exe.Name = "send_exe"
        Me.send_exe.Size = New System.Drawing.Size(78, 23)
        Me.send_exe.TabIndex = 108
        Me.send_exe.Text = "データを送る"
        Me.send_exe.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 475)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 29)
        Me.Label2.TabIndex = 107
        Me.Label2.Text = "棋譜データ入力"
        '
        'back_exe
        '
        Me.back_exe.Location = New System.Drawing.Point(129, 525)
        Me.back_exe.Name = "back_exe"
        Me.back_exe.Size = New System.Drawing.Size(34, 23)
        Me.back_exe.TabIndex = 106
        Me.back_exe.Text = "<"
        Me.back_exe.UseVisualStyleBackColor = True
        '
        'forward_exe
        '
        Me.forward_exe.Location = New System.Drawing.Point(170, 525)
        Me.forward_exe.Name = "forward_exe"
        Me.forward_exe.Size = New System.Drawing.Size(33, 23)
        Me.forward_exe.TabIndex = 105
        Me.forward_exe.Text = ">"
        Me.forward_exe.UseVisualStyleBackColor = True
        '
        'file_exe3
        '
        Me.file_exe3.Location = New System.Drawing.Point(64, 525)
        Me.file_exe3.Name = "file_exe3"
        Me.file_exe3.Size = New System.Drawing.Size(59, 23)
        Me.file_exe3.TabIndex = 104
        Me.file_exe3.Text = "Game in"
        Me.file_exe3.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 431)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 35)
        Me.Label8.TabIndex = 101
        Me.Label8.Text = "コメント入力"
        '
        'txt_kifu
        '
        Me.txt_kifu.Location = New System.Drawing.Point(62, 428)
        Me.txt_kifu.Multiline = True
        Me.txt_kifu.Name = "txt_kifu"
        Me.txt_kifu.Size = New System.Drawing.Size(417, 38)
        Me.txt_kifu.TabIndex = 99
        '
        'txt_kifu2
        '
        Me.txt_kifu2.Location = New System.Drawing.Point(64, 472)
        Me.txt_kifu2.Multiline = True
        Me.txt_kifu2.Name = "txt_kifu2"
        Me.txt_kifu2.Size = New System.Drawing.Size(410, 44)
        Me.txt_kifu2.TabIndex = 114
        '
        'Comb_1
        '
        Me.Comb_1.FormattingEnabled = True
        Me.Comb_1.Location = New System.Drawing.Point(368, 580)
        Me.Comb_1.Name = "Comb_1"
        Me.Comb_1.Size = New System.Drawing.Size(55, 20)
        Me.Comb_1.TabIndex = 121
        '
        'Comb_2
        '
        Me.Comb_2.FormattingEnabled = True
        Me.Comb_2.Location = New System.Drawing.Point(431, 580)
        Me.Comb_2.Name = "Comb_2"
        Me.Comb_2.Size = New System.Drawing.Size(55, 20)
        Me.Comb_2.TabIndex = 122
        '
        'ck_auto_reverse
        '
        Me.ck_auto_reverse.AutoSize = True
        Me.ck_auto_reverse.Checked = True
        Me.ck_auto_reverse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_auto_reverse.Location = New System.Drawing.Point(1176, 211)
        Me.ck_auto_reverse.Name = "ck_auto_reverse"
        Me.ck_auto_reverse.Size = New System.Drawing.Size(72, 16)
        Me.ck_auto_reverse.TabIndex = 128
        Me.ck_auto_reverse.Text = "自動反転"
        Me.ck_auto_reverse.UseVisualStyleBackColor = True
        '
        'Data_del_c
        '
        Me.Data_del_c.AutoSize = True
        Me.Data_del_c.Location = New System.Drawing.Point(1173, 87)
        Me.Data_del_c.Name = "Data_del_c"
        Me.Data_del_c.Size = New System.Drawing.Size(76, 16)
        Me.Data_del_c.TabIndex = 131
        Me.Data_del_c.Text = "データ削除"
        Me.Data_del_c.UseVisualStyleBackColor = True
        '
        'Comb_name
        '
        Me.Comb_name.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Comb_name.FormattingEnabled = True
        Me.Comb_name.Location = New System.Drawing.Point(1174, 322)
        Me.Comb_name.Name = "Comb_name"
        Me.Comb_name.Size = New System.Drawing.Size(95, 23)
        Me.Comb_name.TabIndex = 133
        Me.Comb_name.Text = "　　タイトル"
        '
        'search_exe
        '
        Me.search_exe.Location = New System.Drawing.Point(1175, 360)
        Me.search_exe.Name = "search_exe"
        Me.search_exe.Size = New System.Drawing.Size(94, 23)
        Me.search_exe.TabIndex = 134
        Me.search_exe.Text = "検索"
        Me.search_exe.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(1171, 183)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 12)
        Me.Label7.TabIndex = 138
        Me.Label7.Text = "遅い"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(1235, 183)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(27, 12)
        Me.Label10.TabIndex = 139
        Me.Label10.Text = "速い"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(1174, 125)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 12)
        Me.Label6.TabIndex = 140
        Me.Label6.Text = "表示スピード"
        '
        'lbl_button_memo
        '
        Me.lbl_button_memo.AutoSize = True
        Me.lbl_button_memo.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_button_memo.Location = New System.Drawing.Point(753, 615)
        Me.lbl_button_memo.Name = "lbl_button_memo"
        Me.lbl_button_memo.Size = New System.Drawing.Size(72, 21)
        Me.lbl_button_memo.TabIndex = 142
        Me.lbl_button_memo.Text = "タイトル"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(580, 615)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(152, 21)
        Me.Label11.TabIndex = 141
        Me.Label11.Text = "現在のタイトル名"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1274, 651)
        Me.Controls.Add(Me.lbl_button_memo)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.search_exe)
        Me.Controls.Add(Me.Comb_name)
        Me.Controls.Add(Me.Data_del_c)
        Me.Controls.Add(Me.ck_auto_reverse)
        Me.Controls.Add(Me.Comb_2)
        Me.Controls.Add(Me.Comb_1)
        Me.Controls.Add(Me.txt_kifu2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_memo)
        Me.Controls.Add(Me.send_exe)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.back_exe)
        Me.Controls.Add(Me.forward_exe)
        Me.Controls.Add(Me.file_exe3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txt_kifu)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lbl_w_num)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbl_b_num)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbl_nm)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.exe)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "Form1"
        Me.Text = "リバーシメモ"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_turn As System.Windows.Forms.Label
    Friend WithEvents lbl_status As System.Windows.Forms.Label
    Friend WithEvents lbl_msg As System.Windows.Forms.Label
    Friend WithEvents lbl_nm As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents exe As System.Windows.Forms.Button
    Friend WithEvents lbl_w_num As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_b_num As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_c_white As System.Windows.Forms.RadioButton
    Friend WithEvents rd_c_black As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_memo As System.Windows.Forms.TextBox
    Friend WithEvents send_exe As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents back_exe As System.Windows.Forms.Button
    Friend WithEvents forward_exe As System.Windows.Forms.Button
    Friend WithEvents file_exe3 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_kifu As System.Windows.Forms.TextBox
    Friend WithEvents txt_kifu2 As System.Windows.Forms.TextBox
    Friend WithEvents Comb_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Comb_2 As System.Windows.Forms.ComboBox
    Friend WithEvents ck_auto_reverse As System.Windows.Forms.CheckBox
    Friend WithEvents Data_del_c As System.Windows.Forms.CheckBox
    Friend WithEvents Comb_name As System.Windows.Forms.ComboBox
    Friend WithEvents search_exe As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbl_button_memo As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label

End Class
