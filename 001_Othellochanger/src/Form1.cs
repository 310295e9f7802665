/*
 * Converts Othello move records typed as runs of two-character squares. It can reflect or rotate
 * the board so that a record opens on f5 or on c4, d3 or e6, apply the diagonal reflection of
 * three(), or switch between an uppercase spaced form and a compact lowercase form. Each button
 * handler reads txtInput, splits it into two-character moves in chr (1-based) and chains one(),
 * two() or three(); each of these hands its result to the next through results_t and rebuilds chr
 * from it. The uppercase form is produced by replaying the moves on the ReverseGrid in Start_3:
 * analyze, XPoint_Get and YPoint_Get turn squares into zero-based coordinates, only moves Grid.Put
 * accepts are written, and ChangeTurn switches sides, records passes as PA and reports results.
 * Fields such as i, j, chr, results_t and out_s are shared by all these methods, so each handler
 * resets what it reads before it starts.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Othello_changer
{
	/// <summary>
	/// Holds all conversion state in instance fields that the handlers share. Arrays are sized one
	/// larger than their highest index because every loop here counts from 1 and index 0 is left
	/// unused.
	/// </summary>
	[DesignerGenerated]
	public class Form1 : Form
	{
	
		/// <summary>
		/// Container released by Dispose. InitializeComponent does not assign it, so it can be
		/// null, and Dispose checks for that.
		/// </summary>
		private IContainer components;
		
		/// <summary>
		/// Backing field for Button1. The attribute names the property through which the control is
		/// set, and that property's setter is what attaches the click handler.
		/// </summary>
		[AccessedThroughProperty("Button1")]
		private Button _Button1;
		
		[AccessedThroughProperty("txtInput")]
		private TextBox _txtInput;
		
		[AccessedThroughProperty("Button2")]
		private Button _Button2;
		
		[AccessedThroughProperty("txtOutput")]
		private TextBox _txtOutput;
		
		[AccessedThroughProperty("MenuStrip1")]
		private MenuStrip _MenuStrip1;
		
		[AccessedThroughProperty("ヘルプHToolStripMenuItem")]
		private ToolStripMenuItem _ヘルプHToolStripMenuItem;
		
		[AccessedThroughProperty("Button3")]
		private Button _Button3;
		
		[AccessedThroughProperty("RadioB_c4")]
		private RadioButton _RadioB_c4;
		
		[AccessedThroughProperty("RadioB_d3")]
		private RadioButton _RadioB_d3;
		
		[AccessedThroughProperty("RadioB_e6")]
		private RadioButton _RadioB_e6;
		
		
		[AccessedThroughProperty("Button4")]
		private Button _Button4;
		
		
		[AccessedThroughProperty("Button5")]
		private Button _Button5;
		
		
		[AccessedThroughProperty("SelectToolStripMenuItem")]
		private ToolStripMenuItem _SelectToolStripMenuItem;
		
		[AccessedThroughProperty("SelectInputToolStripMenuItem")]
		private ToolStripMenuItem _SelectInputToolStripMenuItem;
		
		[AccessedThroughProperty("Label1")]
		private Label _Label1;
		
		[AccessedThroughProperty("Label2")]
		private Label _Label2;
		
		/// <summary>
		/// Lookup table rebuilt by one() and by two(). squares[c, r] holds the target square for a
		/// move whose letter is the c-th of a to h and whose digit is r. Index 0 in either
		/// dimension is never filled, so a lookup that uses 0 gives null.
		/// </summary>
		private string[,] squares;
		
		/// <summary>
		/// Moves of the current record, two characters each, at indexes 1 to 64. one(), two() and
		/// three() read entries 1 to 60 whether or not the record is that long.
		/// </summary>
		private string[] chr;
		
		/// <summary>
		/// Transformed moves written by one() and two(), indexed like chr.
		/// </summary>
		private string[] chr_c;
		
		
		/// <summary>
		/// Loop counter shared by most methods. A method that loops on it must not call another
		/// method that also loops on it, or the outer loop loses its place.
		/// </summary>
		private int i;
		
		/// <summary>
		/// Second shared scratch counter, used for string offsets and for mirrored digits in two().
		/// </summary>
		private int j;
		
		/// <summary>
		/// Result of the last transform. one(), two() and three() first re-read chr from it when it
		/// is not empty, which is how a chain such as two() then one() feeds each step's output
		/// into the next. An empty value means chr is used as the caller loaded it.
		/// </summary>
		private string results_t;
		
		/// <summary>
		/// Board on which Start_3 replays a record. Initialize is called on it at load, on Clear
		/// and at the start of every replay.
		/// </summary>
		private ReverseGrid Grid;

		/// <summary>
		/// Read only by ChangeTurn, as the digit of the square reported with a Double Dummy score.
		/// </summary>
		private int X_Now;

		/// <summary>
		/// Read only by ChangeTurn, as the letter offset of that square: 0 gives a and 4 gives e.
		/// </summary>
		private int Y_Now;
		
		/// <summary>
		/// Side to move during Start_3's replay. ChangeTurn flips it, or flips it back when the
		/// other side has to pass.
		/// </summary>
		private CellStatus Turn;
		
		private CellStatus PlayerColor;
		
		/// <summary>
		/// Copy of the side ChangeTurn has just given the move to.
		/// </summary>
		private CellStatus CellStatus_now;
		
		/// <summary>
		/// Zero-based file of each replayed move, at indexes 1 to 60, filled by analyze: a gives 0
		/// and h gives 7.
		/// </summary>
		public int[] Cell_x;
		
		/// <summary>
		/// Zero-based rank of each replayed move, filled alongside Cell_x: 1 gives 0 and 8 gives 7.
		/// </summary>
		public int[] cell_y;
		
		
		public int[,] Cell_x2;
		
		public int[,] cell_y2;
		
		
		private string[] o_data;
		
		/// <summary>
		/// Number of two-character moves Start_3 found in its input. It must not exceed 60, the
		/// last index of Cell_x and cell_y.
		/// </summary>
		private int Max;
		
		private int[] max2;
		
		/// <summary>
		/// Running move number in the replay, used to index Cell_x and cell_y.
		/// </summary>
		private int Number;
		
		private int Number2;
		
		/// <summary>
		/// Two-character moves of the record being replayed, 1-based, as split by Start_3.
		/// </summary>
		private string[] O_Order;
		
		private string[,] O_Order2;
		
		/// <summary>
		/// Lowercase letters a to h at indexes 1 to 8, filled in Form1_Load and matched by
		/// XPoint_Get.
		/// </summary>
		private string[] XStr;
		
		/// <summary>
		/// Uppercase letters A to H at indexes 1 to 8, used to write the replayed moves.
		/// </summary>
		private string[] XStr2;
		
		/// <summary>
		/// Digits 1 to 8 as strings, at indexes 1 to 8, used to write the replayed moves.
		/// </summary>
		private string[] YStr;
		
		/// <summary>
		/// Raw text of the record being replayed.
		/// </summary>
		private string Line_data;
		
		/// <summary>
		/// Answer of the last XPoint_Get call. It keeps its old value when the letter matches none
		/// of a to h.
		/// </summary>
		private int X_Now_P;
		
		/// <summary>
		/// Answer of the last YPoint_Get call. It keeps its old value when the digit is not 1 to 8.
		/// </summary>
		private int Y_Now_P;
		
		private int Player;
		
		/// <summary>
		/// Set to true by ChangeTurn whenever it records a pass.
		/// </summary>
		private bool path;
		
		/// <summary>
		/// Set to true when ChangeTurn shows a result. Start_3 does not read it, so its replay loop
		/// carries on over any moves that remain.
		/// </summary>
		private bool end_status;
		
		/// <summary>
		/// When false, ChangeTurn stops after its result message. When true, it goes on to show a
		/// Double Dummy score if X_Now and Y_Now give e6, d3 or c4.
		/// </summary>
		private bool double_exe;
		
		private int group_number;
		
		private int select_data_no;
		
		private string[] group_data;
		
		private int[,] group_item_no;
		
		private int[] group_item_max;
		
		private int group_no;
		
		private int selected_group;
		
		private int selected_item_no;
		
		private int[] defined_item_no;
		
		private int defined_item_max;
		
		private int[] double_item;
		
		private string[] data_s;
		
		private int[] group_max;
		
		private int[,] group_item;
		
		private int group_num;
		
		private string defined_item_data;
		
		private bool defined_one;
		
		private int defined_no;
		
		private int selected_x;
		
		private int selected_y;
		
		private int[] index_no;
		
		private int selected_group_item;
		
		private string[,] kifu_data;
		
		private int[,] b_color;
		
		private string[] lbl_name;
		
		private int[,] player_c;
		
		private int[,] kifu_count;
		
		/// <summary>
		/// Replay output built by Start_3 and ChangeTurn: uppercase moves and PA for passes, each
		/// followed by a space.
		/// </summary>
		private string out_s;
		
		/// <summary>
		/// Scratch copy of the text being worked on. one(), two() and three() overwrite it with
		/// results_t.
		/// </summary>
		private string input_text;
		
		/// <summary>
		/// The setter detaches Button5_Click from the previous button and attaches it to the new
		/// one, so assigning this property in InitializeComponent is what wires the click. A fresh
		/// delegate still removes the old one because delegates with the same target and method
		/// compare equal.
		/// </summary>
		internal virtual Button Button5
		{
			get
			{
				return this._Button5;
			}
			// Synchronized makes the setter lock on the form instance while it swaps handlers.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.Button5_Click);
				if (this._Button5 != null)
				{
					this._Button5.Click -= eventHandler;
				}
				this._Button5 = value;
				if (this._Button5 != null)
				{
					this._Button5.Click += eventHandler;
				}
			}
		}
		
		
		/// <summary>
		/// Same wiring as Button5, for Button4_Click.
		/// </summary>
		internal virtual Button Button4
		{
			get
			{
				return this._Button4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.Button4_Click);
				if (this._Button4 != null)
				{
					this._Button4.Click -= eventHandler;
				}
				this._Button4 = value;
				if (this._Button4 != null)
				{
					this._Button4.Click += eventHandler;
				}
			}
		}
		
		/// <summary>
		/// Plain property with no handler; Button4_Click reads the Checked state directly.
		/// </summary>
		internal virtual RadioButton RadioB_e6
		{
			get
			{
				return this._RadioB_e6;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._RadioB_e6 = value;
			}
		}
		
		/// <summary>
		/// Plain property with no handler; Button4_Click reads the Checked state directly.
		/// </summary>
		internal virtual RadioButton RadioB_d3
		{
			get
			{
				return this._RadioB_d3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._RadioB_d3 = value;
			}
		}
		
		/// <summary>
		/// Plain property with no handler; Button4_Click reads the Checked state directly.
		/// </summary>
		internal virtual RadioButton RadioB_c4
		{
			get
			{
				return this._RadioB_c4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._RadioB_c4 = value;
			}
		}
		
		
		/// <summary>
		/// Same wiring as Button5, for Button3_Click.
		/// </summary>
		internal virtual Button Button3
		{
			get
			{
				return this._Button3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.Button3_Click);
				if (this._Button3 != null)
				{
					this._Button3.Click -= eventHandler;
				}
				this._Button3 = value;
				if (this._Button3 != null)
				{
					this._Button3.Click += eventHandler;
				}
			}
		}
		
		
		/// <summary>
		/// Same wiring as Button5, for the introduction message handler.
		/// </summary>
		internal virtual ToolStripMenuItem ヘルプHToolStripMenuItem
		{
			get
			{
				return this._ヘルプHToolStripMenuItem;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.ヘルプHToolStripMenuItem_Click);
				if (this._ヘルプHToolStripMenuItem != null)
				{
					this._ヘルプHToolStripMenuItem.Click -= eventHandler;
				}
				this._ヘルプHToolStripMenuItem = value;
				if (this._ヘルプHToolStripMenuItem != null)
				{
					this._ヘルプHToolStripMenuItem.Click += eventHandler;
				}
			}
		}
		
		
		/// <summary>
		/// Plain property; the menu items it holds carry their own handlers.
		/// </summary>
		internal virtual MenuStrip MenuStrip1
		{
			get
			{
				return this._MenuStrip1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._MenuStrip1 = value;
			}
		}
		
		
		/// <summary>
		/// Plain property. Handlers write results here, and the Select result menu selects its
		/// text.
		/// </summary>
		internal virtual TextBox txtOutput
		{
			get
			{
				return this._txtOutput;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._txtOutput = value;
			}
		}
		
		
		/// <summary>
		/// Same wiring as Button5, for Button2_Click, which clears everything.
		/// </summary>
		internal virtual Button Button2
		{
			get
			{
				return this._Button2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.Button2_Click);
				if (this._Button2 != null)
				{
					this._Button2.Click -= eventHandler;
				}
				this._Button2 = value;
				if (this._Button2 != null)
				{
					this._Button2.Click += eventHandler;
				}
			}
		}
		
        
		/// <summary>
		/// Plain property. Every conversion starts from this box's text.
		/// </summary>
		internal virtual TextBox txtInput
		{
			get
			{
				return this._txtInput;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._txtInput = value;
			}
		}
		
		
		/// <summary>
		/// Same wiring as Button5, for Button1_Click.
		/// </summary>
		internal virtual Button Button1
		{
			get
			{
				return this._Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.Button1_Click);
				if (this._Button1 != null)
				{
					this._Button1.Click -= eventHandler;
				}
				this._Button1 = value;
				if (this._Button1 != null)
				{
					this._Button1.Click += eventHandler;
				}
			}
		}
		
		
		/// <summary>
		/// Same wiring as Button5, for selecting the output.
		/// </summary>
		internal virtual ToolStripMenuItem SelectToolStripMenuItem
		{
			get
			{
				return this._SelectToolStripMenuItem;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.SelectToolStripMenuItem_Click);
				if (this._SelectToolStripMenuItem != null)
				{
					this._SelectToolStripMenuItem.Click -= eventHandler;
				}
				this._SelectToolStripMenuItem = value;
				if (this._SelectToolStripMenuItem != null)
				{
					this._SelectToolStripMenuItem.Click += eventHandler;
				}
			}
		}
		
		
		/// <summary>
		/// Same wiring as Button5, for trimming and selecting the input.
		/// </summary>
		internal virtual ToolStripMenuItem SelectInputToolStripMenuItem
		{
			get
			{
				return this._SelectInputToolStripMenuItem;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = new EventHandler(this.SelectInputToolStripMenuItem_Click);
				if (this._SelectInputToolStripMenuItem != null)
				{
					this._SelectInputToolStripMenuItem.Click -= eventHandler;
				}
				this._SelectInputToolStripMenuItem = value;
				if (this._SelectInputToolStripMenuItem != null)
				{
					this._SelectInputToolStripMenuItem.Click += eventHandler;
				}
			}
		}
		
		
		/// <summary>
		/// Plain property with no handler.
		/// </summary>
		internal virtual Label Label1
		{
			get
			{
				return this._Label1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._Label1 = value;
			}
		}
		
		
		/// <summary>
		/// Plain property with no handler.
		/// </summary>
		internal virtual Label Label2
		{
			get
			{
				return this._Label2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._Label2 = value;
			}
		}

		/// <summary>
		/// Sizes the arrays, sets the replay to start with Black and attaches Form1_Load, then
		/// builds the controls. InitializeComponent runs last, so all these fields already exist
		/// when the control properties are first set.
		/// </summary>
		public Form1()
		{
			base.Load += new EventHandler(this.Form1_Load);
			// 9 by 9 so that indexes 1 to 8 are usable in both dimensions.
			this.squares = new string[9, 9];
			// 65 entries give indexes 1 to 64, the most two-character moves an input can be split
			// into here.
			this.chr = new string[65];
			this.chr_c = new string[65];
			this.results_t = "";
			this.Grid = new ReverseGrid();
			this.Turn = CellStatus.Black;
			this.PlayerColor = CellStatus.Black;
			// 61 entries give moves 1 to 60.
			this.Cell_x = new int[61];
			this.cell_y = new int[61];
			this.Cell_x2 = new int[61, 1001];
			this.cell_y2 = new int[61, 1001];
			this.o_data = new string[1001];
			this.max2 = new int[21];
			this.O_Order = new string[65];
			this.O_Order2 = new string[61, 101];
			this.XStr = new string[9];
			this.XStr2 = new string[9];
			this.YStr = new string[9];
			this.path = false;
			this.end_status = false;
            this.double_exe = false;
			this.group_number = 1;
			this.group_data = new string[21];
			this.group_item_no = new int[21, 21];
			this.group_item_max = new int[21];
			this.group_no = 1;
			this.selected_group = 1;
			this.selected_item_no = 1;
			this.defined_item_no = new int[21];
			this.double_item = new int[21];
			this.data_s = new string[101];
			this.group_max = new int[8];
			this.group_item = new int[5, 8];
			this.defined_one = false;
			this.index_no = new int[1751];
            this.kifu_data = new string[71, 26];
            this.b_color = new int[71, 26];
            this.lbl_name = new string[71];
            this.player_c = new int[71, 26];
			this.kifu_count = new int[71, 26];
			this.out_s = "";
            this.InitializeComponent();
        }

		/// <summary>
		/// Releases the component container when disposing. The finally block makes sure the base
		/// Form is disposed even if that release throws.
		/// </summary>
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.components != null)
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		/// <summary>
		/// Creates, places and labels the controls and assigns each one through its property, which
		/// attaches the click handlers. Form1_Load later replaces the text of Button3.
		/// </summary>
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Form1));
			this.Button1 = new Button();
			this.txtInput = new TextBox();
			this.Button2 = new Button();
			this.txtOutput = new TextBox();
			this.MenuStrip1 = new MenuStrip();
			this.ヘルプHToolStripMenuItem = new ToolStripMenuItem();
			this.SelectToolStripMenuItem = new ToolStripMenuItem();
			this.SelectInputToolStripMenuItem = new ToolStripMenuItem();
			this.Button3 = new Button();
			this.RadioB_c4 = new RadioButton();
			this.RadioB_d3 = new RadioButton();
			this.RadioB_e6 = new RadioButton();
			this.Button4 = new Button();
			this.Button5 = new Button();
			this.Label1 = new Label();
			this.Label2 = new Label();
			this.MenuStrip1.SuspendLayout();
			this.SuspendLayout();
			// 
			// Button1
			// 
			this.Button1.Location = new Point(39, 134);
			this.Button1.Name = "Button1";
			this.Button1.Size = new Size(178, 35);
			this.Button1.TabIndex = 0;
			this.Button1.Text = "EXE( ->f5 )";
			this.Button1.UseVisualStyleBackColor = true;
			// 
			// txtInput
			// 
			this.txtInput.Location = new Point(28, 40);
			this.txtInput.Multiline = true;
			this.txtInput.Name = "txtInput";
			this.txtInput.Size = new Size(743, 35);
			this.txtInput.TabIndex = 1;
			// 
			// Button2
			// 
			this.Button2.Location = new Point(257, 137);
			this.Button2.Name = "Button2";
			this.Button2.Size = new Size(160, 32);
			this.Button2.TabIndex = 4;
			this.Button2.Text = "Clear";
			this.Button2.UseVisualStyleBackColor = true;
			// 
			// txtOutput
			// 
			this.txtOutput.Location = new Point(28, 263);
			this.txtOutput.Multiline = true;
			this.txtOutput.Name = "txtOutput";
			this.txtOutput.Size = new Size(746, 34);
			this.txtOutput.TabIndex = 2;
			// 
			// MenuStrip1
			// 
			this.MenuStrip1.Items.AddRange(new ToolStripItem[]
			{
				this.ヘルプHToolStripMenuItem,
				this.SelectToolStripMenuItem,
				this.SelectInputToolStripMenuItem
			});
			this.MenuStrip1.Location = new Point(0, 0);
			this.MenuStrip1.Name = "MenuStrip1";
			this.MenuStrip1.Size = new Size(815, 24);
			this.MenuStrip1.TabIndex = 5;
			this.MenuStrip1.Text = "MenuStrip1";
			// 
			// ヘルプHToolStripMenuItem
			// 
			this.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem";
			this.ヘルプHToolStripMenuItem.Size = new Size(85, 20);
			this.ヘルプHToolStripMenuItem.Text = "Introduction";
			// 
			// SelectToolStripMenuItem
			// 
			this.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem";
			this.SelectToolStripMenuItem.Size = new Size(82, 20);
			this.SelectToolStripMenuItem.Text = "Select result";
			// 
			// SelectInputToolStripMenuItem
			// 
			this.SelectInputToolStripMenuItem.Name = "SelectInputToolStripMenuItem";
			this.SelectInputToolStripMenuItem.Size = new Size(81, 20);
			this.SelectInputToolStripMenuItem.Text = "Select input";
			// 
			// Button3
			// 
			this.Button3.Location = new Point(453, 146);
			this.Button3.Name = "Button3";
			this.Button3.Size = new Size(176, 56);
			this.Button3.TabIndex = 6;
			this.Button3.Text = "NBoard->WZebra";
			this.Button3.UseVisualStyleBackColor = true;
			// 
			// RadioB_c4
			// 
			this.RadioB_c4.AutoSize = true;
			this.RadioB_c4.Location = new Point(684, 90);
			this.RadioB_c4.Name = "RadioB_c4";
			this.RadioB_c4.Size = new Size(57, 16);
			this.RadioB_c4.TabIndex = 7;
			this.RadioB_c4.TabStop = true;
			this.RadioB_c4.Text = "f5->c4";
			this.RadioB_c4.UseVisualStyleBackColor = true;
			// 
			// RadioB_d3
			// 
			this.RadioB_d3.AutoSize = true;
			this.RadioB_d3.Location = new Point(684, 112);
			this.RadioB_d3.Name = "RadioB_d3";
			this.RadioB_d3.Size = new Size(57, 16);
			this.RadioB_d3.TabIndex = 8;
			this.RadioB_d3.TabStop = true;
			this.RadioB_d3.Text = "f5->d3";
			this.RadioB_d3.UseVisualStyleBackColor = true;
			// 
			// RadioB_e6
			// 
			this.RadioB_e6.AutoSize = true;
			this.RadioB_e6.Location = new Point(684, 134);
			this.RadioB_e6.Name = "RadioB_e6";
			this.RadioB_e6.Size = new Size(57, 16);
			this.RadioB_e6.TabIndex = 9;
			this.RadioB_e6.TabStop = true;
			this.RadioB_e6.Text = "f5->e6";
			this.RadioB_e6.UseVisualStyleBackColor = true;
			// 
			// Button4
			// 
			this.Button4.Location = new Point(670, 165);
			this.Button4.Name = "Button4";
			this.Button4.Size = new Size(101, 48);
			this.Button4.TabIndex = 10;
			this.Button4.Text = "Others_chainger";
			this.Button4.UseVisualStyleBackColor = true;
			// 
			// Button5
			// 
			this.Button5.Location = new Point(39, 179);
			this.Button5.Name = "Button5";
			this.Button5.Size = new Size(178, 34);
			this.Button5.TabIndex = 12;
			this.Button5.Text = "EXE(f5 ->white line  symmetry)";
			this.Button5.UseVisualStyleBackColor = true;
			// 
			// Label1
			// 
			this.Label1.AutoSize = true;
			this.Label1.Location = new Point(25, 28);
			this.Label1.Name = "Label1";
			this.Label1.Size = new Size(38, 12);
			this.Label1.TabIndex = 13;
			this.Label1.Text = "INPUT";
			// 
			// Label2
			// 
			this.Label2.AutoSize = true;
			this.Label2.Location = new Point(28, 250);
			this.Label2.Name = "Label2";
			this.Label2.Size = new Size(48, 12);
			this.Label2.TabIndex = 14;
			this.Label2.Text = "RESULT";
			// 
			// Form1
			// 
			this.AutoScaleDimensions = new SizeF(6f, 12f);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.ClientSize = new Size(815, 330);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.Button5);
			this.Controls.Add(this.Button4);
			this.Controls.Add(this.RadioB_e6);
			this.Controls.Add(this.RadioB_d3);
			this.Controls.Add(this.RadioB_c4);
			this.Controls.Add(this.Button3);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.txtOutput);
			this.Controls.Add(this.txtInput);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.MenuStrip1);
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			this.MainMenuStrip = this.MenuStrip1;
			this.Name = "Form1";
			this.Text = "Reversi Diagram Corrector";
			this.MenuStrip1.ResumeLayout(false);
			this.MenuStrip1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		
        /// <summary>
        /// Rewrites a record that opens on e6, d3 or c4 so that it opens on f5, choosing the chain
        /// from the first move. e6 needs one() alone (e6 to f5); d3 needs two() then one() (d3 to
        /// e6 to f5); c4 needs one(), two() and one() (c4 to d3 to e6 to f5). Any other first move,
        /// f5 included, leaves results_t empty and so the output blank.
        /// </summary>
        private void Button1_Click(object sender, EventArgs e)
		{
			// results_t is cleared so that the first one() or two() works on chr rather than on an
			// earlier result, and chr so that a shorter record picks up no moves left from a longer
			// one.
			this.txtOutput.Text = "";
			this.results_t = "";
			Array.Clear(this.chr, 0, this.chr.Length);
			this.input_text = this.txtInput.Text;
			// The text is split into consecutive two-character moves with no separators, so input
			// such as f5d6c3 is expected.
			int length = Strings.Len(this.input_text);
			checked
			{
				// Math.Round rounds halves to even. 5 characters give 2.5 and so 2 moves, dropping
				// the last character, while 7 give 3.5 and so 4 moves, the last of them one
				// character long.
				int pairCount = (int)Math.Round(length / 2.0);
				for (this.i = 1; this.i <= pairCount; this.i++)
				{
					this.chr[this.i] = Strings.Mid(this.input_text, 1 + 2 * (this.i - 1), 2);
				}
				// The comparison is binary, so case matters: E6 matches none of these tests and
				// gives empty output.
				if (Operators.CompareString(this.chr[1], "e6", false) == 0)
				{
					this.one();
				}
				if (Operators.CompareString(this.chr[1], "d3", false) == 0)
				{
					this.two();
					this.one();
				}
				if (Operators.CompareString(this.chr[1], "c4", false) == 0)
				{
					this.one();
					this.two();
					this.one();
				}
				// Shows whatever the last step of the chain left in results_t.
				this.txtOutput.Text = this.results_t;
			}
		}

        /// <summary>
        /// Empties both text boxes and all record and replay state, so the next action starts from
        /// nothing.
        /// </summary>
        private void Button2_Click(object sender, EventArgs e)
		{
			this.txtInput.Text = "";
			// Update repaints the box at once instead of waiting for the message loop.
			this.txtInput.Update();
			this.txtOutput.Text = "";
			this.txtOutput.Update();
			this.results_t = "";
			this.Line_data = "";
			this.input_text = "";
			checked
			{
				// Index 0 is never used, so clearing starts at 1.
				for (int i = 1; i < 65; i++)
				{
					this.chr[i] = "";
					this.chr_c[i] = "";
				}
				// Start_3 resets the board and out_s too, so a replay starts clean either way.
				this.Grid.Initialize();
				this.Number = 0;
				this.out_s = "";
			}
		}

		/// <summary>
		/// Reverse of Button1_Click: a record opening on f5 is rewritten to open on the square
		/// picked by the radio buttons. Each transform is its own inverse. one() takes f5 to e6;
		/// two() takes f5 to c4 and one() then takes it to d3; one(), two() and one() take f5 to
		/// e6, d3 and finally c4.
		/// </summary>
		private void Button4_Click(object sender, EventArgs e)
		{
			this.input_text = this.txtInput.Text;
			this.input_text = this.input_text.Trim();
			// Only this first character decides whether anything is done; input that opens in
			// uppercase is rejected below.
			char first = Conversions.ToChar(Strings.Mid(this.input_text, 1, 1));
			// results_t must be empty before one() or two() runs so that they read the chr loaded
			// below, and chr empty so that no moves of a longer record are left after it.
			this.results_t = "";
			Array.Clear(this.chr, 0, this.chr.Length);
			// A rejected input still finds results_t and chr cleared above, but the output box
			// keeps its previous text.
			if (!char.IsLower(first))
			{
				return;
			}
			// A lowercase record that opens on anything but f5 produces nothing and leaves the
			// output as it was.
			if (Operators.CompareString(Strings.Mid(this.input_text, 1, 2), "f5", false) == 0)
			{
				int length = Strings.Len(this.input_text);
				checked
				{
					int pairCount = (int)Math.Round(length / 2.0);
					for (this.i = 1; this.i <= pairCount; this.i++)
					{
						this.chr[this.i] = Strings.Mid(this.input_text, 1 + 2 * (this.i - 1), 2);
					}
				}
				// With no radio button checked, results_t stays empty and the output box is
				// cleared.
				if (this.RadioB_c4.Checked)
				{
					this.one();
					this.two();
					this.one();
				}
				else if (this.RadioB_d3.Checked)
				{
					this.two();
					this.one();
				}
				else if (this.RadioB_e6.Checked)
				{
					this.one();
				}
				this.txtOutput.Text = this.results_t;
			}
		}

        /// <summary>
        /// Reflects every move across the a1 to h8 diagonal by swapping its letter and digit: c4
        /// becomes d3 and e6 becomes f5. The table is rebuilt so that squares[c, r] holds the r-th
        /// letter followed by digit c. The move's letter position then selects c and its digit
        /// selects r.
        /// </summary>
        public void one()
        {
            this.i = 1;
            checked
            {
                do
                {
                    // Conversion.Str puts a leading space before a positive number, so Mid from
                    // position 2 takes the digit alone: Str(3) is " 3", which gives "3".
                    this.squares[this.i, 1] = "a" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.squares[this.i, 2] = "b" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.squares[this.i, 3] = "c" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.squares[this.i, 4] = "d" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.squares[this.i, 5] = "e" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.squares[this.i, 6] = "f" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.squares[this.i, 7] = "g" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.squares[this.i, 8] = "h" + Strings.Mid(Conversion.Str(this.i), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                // When called second or third in a chain, the previous output arrives here and
                // replaces chr. When results_t is empty, nothing is read and chr is left as the
                // caller loaded it.
                this.input_text = this.results_t;
                int length = Strings.Len(this.input_text);
                int pairCount = (int)Math.Round(length / 2.0);
                for (this.i = 1; this.i <= pairCount; this.i++)
                {
                    this.j = 1 + 2 * (this.i - 1);
                    this.chr[this.i] = Strings.Mid(this.input_text, this.j, 2);
                }
                // Cleared only after it has been read, since it is both this step's input and its
                // output.
                this.results_t = "";
                int colIndex = 0;
                this.i = 1;
                // Always runs over 60 entries. An entry with no move reads as row 0, whose slots
                // in squares are never filled, so null is appended and adds nothing.
                do
                {
                    string column = Strings.Mid(this.chr[this.i], 1, 1);
                    string row = Strings.Mid(this.chr[this.i], 2, 1);
                    if (Operators.CompareString(column, "a", false) == 0)
                    {
                        colIndex = 1;
                    }
                    else
                    {
                        if (Operators.CompareString(column, "b", false) == 0)
                        {
                            colIndex = 2;
                        }
                        else
                        {
                            if (Operators.CompareString(column, "c", false) == 0)
                            {
                                colIndex = 3;
                            }
                            else
                            {
                                if (Operators.CompareString(column, "d", false) == 0)
                                {
                                    colIndex = 4;
                                }
                                else
                                {
                                    if (Operators.CompareString(column, "e", false) == 0)
                                    {
                                        colIndex = 5;
                                    }
                                    else
                                    {
                                        if (Operators.CompareString(column, "f", false) == 0)
                                        {
                                            colIndex = 6;
                                        }
                                        else
                                        {
                                            if (Operators.CompareString(column, "g", false) == 0)
                                            {
                                                colIndex = 7;
                                            }
                                            else
                                            {
                                                if (Operators.CompareString(column, "h", false) == 0)
                                                {
                                                    colIndex = 8;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // Val reads the digit as a number. It has to be between 0 and 8 for the lookup
                    // to stay inside squares.
                    int rowIndex = (int)Math.Round(Conversion.Val(row));
                    this.chr_c[this.i] = this.squares[colIndex, rowIndex];
                    this.results_t += this.chr_c[this.i];
                    this.i++;
                }
                while (this.i <= 60);
            }
        }

        /// <summary>
        /// Rotates every move half a turn about the board's centre, mirroring the letter (a with h)
        /// and the digit (1 with 8). squares[c, r] is filled with the (9 - c)-th letter followed by
        /// digit 9 - r, so c4 gives f5 and d3 gives e6.
        /// </summary>
        public void two()
        {
            this.i = 1;
            checked
            {
                do
                {
                    // j = 9 - i mirrors the digit: 1 becomes 8 and 8 becomes 1.
                    this.j = 9 - this.i;
                    // The first column of the table holds h because letter position 1, a, mirrors
                    // to h.
                    this.squares[1, this.i] = "h" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.j = 9 - this.i;
                    this.squares[2, this.i] = "g" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.j = 9 - this.i;
                    this.squares[3, this.i] = "f" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.j = 9 - this.i;
                    this.squares[4, this.i] = "e" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.j = 9 - this.i;
                    this.squares[5, this.i] = "d" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.j = 9 - this.i;
                    this.squares[6, this.i] = "c" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.j = 9 - this.i;
                    this.squares[7, this.i] = "b" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                this.i = 1;
                do
                {
                    this.j = 9 - this.i;
                    this.squares[8, this.i] = "a" + Strings.Mid(Conversion.Str(this.j), 2, 1);
                    this.i++;
                }
                while (this.i <= 8);
                // Reads a chained result the same way one() does, so two() can run after one() or
                // before it.
                this.input_text = this.results_t;
                int length = Strings.Len(this.input_text);
                int pairCount = (int)Math.Round(length / 2.0);
                for (this.i = 1; this.i <= pairCount; this.i++)
                {
                    this.j = 1 + 2 * (this.i - 1);
                    this.chr[this.i] = Strings.Mid(this.input_text, this.j, 2);
                }
                this.results_t = "";
                int colIndex = 0;
                this.i = 1;
                // Same loop as in one(). Only the table differs, so moves past the end of the
                // record again add nothing.
                do
                {
                    string column = Strings.Mid(this.chr[this.i], 1, 1);
                    string row = Strings.Mid(this.chr[this.i], 2, 1);
                    if (Operators.CompareString(column, "a", false) == 0)
                    {
                        colIndex = 1;
                    }
                    else
                    {
                        if (Operators.CompareString(column, "b", false) == 0)
                        {
                            colIndex = 2;
                        }
                        else
                        {
                            if (Operators.CompareString(column, "c", false) == 0)
                            {
                                colIndex = 3;
                            }
                            else
                            {
                                if (Operators.CompareString(column, "d", false) == 0)
                                {
                                    colIndex = 4;
                                }
                                else
                                {
                                    if (Operators.CompareString(column, "e", false) == 0)
                                    {
                                        colIndex = 5;
                                    }
                                    else
                                    {
                                        if (Operators.CompareString(column, "f", false) == 0)
                                        {
                                            colIndex = 6;
                                        }
                                        else
                                        {
                                            if (Operators.CompareString(column, "g", false) == 0)
                                            {
                                                colIndex = 7;
                                            }
                                            else
                                            {
                                                if (Operators.CompareString(column, "h", false) == 0)
                                                {
                                                    colIndex = 8;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    int rowIndex = (int)Math.Round(Conversion.Val(row));
                    this.chr_c[this.i] = this.squares[colIndex, rowIndex];
                    this.results_t += this.chr_c[this.i];
                    this.i++;
                }
                while (this.i <= 60);
            }
        }

        /// <summary>
        /// Converts a compact lowercase record into the spaced uppercase form by replaying it. The
        /// moves are turned into coordinates, the board is reset, and each move Grid.Put accepts is
        /// written out before ChangeTurn passes play on. A move Put rejects is left out and does
        /// not change the side to move. For example, f5d6c3 becomes "F5 D6 C3 " when all three are
        /// accepted, with "PA " added wherever the next side has to pass.
        /// </summary>
        private void Start_3(string s)
		{
			this.Line_data = s;
			// Same half-to-even split as in Button1_Click.
			this.Max = (int)Math.Round(Strings.Len(this.Line_data) / 2.0);
			checked
			{
				for (int j = 1; j <= this.Max; j++)
				{
					this.O_Order[j] = Strings.Mid(this.Line_data, 1 + 2 * (j - 1), 2);
				}
				// analyze needs O_Order and Max set first, and XStr filled by Form1_Load.
				this.analyze();
				this.Number = 0;
				// Black always moves first, whatever the record says.
				this.Turn = CellStatus.Black;
				// Each replay starts from the opening position with an empty output.
				this.Grid.Initialize();
				this.out_s = "";
				for (int j = 1; j <= this.Max; j++)
				{
					this.Number++;
					if (this.Grid.Put(this.Turn, this.Cell_x[this.Number], this.cell_y[this.Number]))
					{
						int x = this.Cell_x[this.Number];
						int y = this.cell_y[this.Number];
						// Coordinates are zero-based and the tables one-based, hence the + 1: x 5
						// and y 4 give XStr2[6] F and YStr[5] 5, so F5.
						this.out_s = this.out_s + this.XStr2[x + 1] + this.YStr[y + 1] + " ";
						// Runs only after an accepted move. It may append PA to out_s, so a pass
						// shows up between this move and the next.
						this.ChangeTurn();
					}
				}
				this.txtOutput.Text = this.out_s;
				this.txtOutput.Update();
			}
		}
		
		/// <summary>
		/// Fills Cell_x and cell_y from O_Order for moves 1 to Max by calling XPoint_Get and
		/// YPoint_Get, which leave their answers in X_Now_P and Y_Now_P. It loops on the shared i,
		/// so callers must not be looping on it.
		/// </summary>
		public void analyze()
		{
			this.Number = 0;
			checked
			{
				for (this.i = 1; this.i <= this.Max; this.i++)
				{
					// Both lookups run before their answers are copied. A square they cannot read
					// leaves the previous move's coordinate in place.
					this.XPoint_Get(this.O_Order[this.i]);
					this.YPoint_Get(this.O_Order[this.i]);
					this.Cell_x[this.i] = this.X_Now_P;
					this.cell_y[this.i] = this.Y_Now_P;
				}
			}
		}
		
		/// <summary>
		/// Sets X_Now_P to the zero-based position of the move's letter in XStr, so a gives 0 and f
		/// gives 5. Matching is case-sensitive, so an uppercase letter matches nothing and X_Now_P
		/// keeps its old value.
		/// </summary>
		public void XPoint_Get(string Str)
		{
			string letter = Strings.Mid(Str, 1, 1);
			checked
			{
				for (int j = 1; j <= 8; j++)
				{
					if (Operators.CompareString(letter, this.XStr[j], false) == 0)
					{
						this.X_Now_P = j - 1;
					}
				}
			}
		}
		
		/// <summary>
		/// Sets Y_Now_P to the move's digit minus one, so 5 gives 4. A digit outside 1 to 8, or a
		/// missing one that Val turns into 0, leaves Y_Now_P as it was.
		/// </summary>
		public void YPoint_Get(string Str)
		{
			string digit = Strings.Mid(Str, 2, 1);
			checked
			{
				int row = (int)Math.Round(Conversion.Val(digit));
				for (int j = 1; j <= 8; j++)
				{
					if (row == j)
					{
						this.Y_Now_P = j - 1;
					}
				}
			}
		}

        /// <summary>
        /// Called after each accepted move. When the board is full or neither side can move, it
        /// compares the sides' tallies and shows the result. When one side's tally is 0, it
        /// declares the other side the winner. Otherwise it gives the move to the other side, or
        /// back to the same side with PA added if the other side cannot move. Every result branch
        /// sets end_status; with double_exe true, it then shows a Double Dummy score if the square
        /// from X_Now and Y_Now is e6, d3 or c4.
        /// </summary>
        public void ChangeTurn()
        {
            string move;
            checked
            {
                // A value of 0 for Nothing is treated as a full board, which ends the game.
                if (this.Grid[CellStatus.Nothing] == 0)
                {
                    if (this.Grid[CellStatus.Black] > this.Grid[CellStatus.White])
                    {
                        // In the full-board case, the plain result message is shown only when
                        // double_exe is false.
                        if (!this.double_exe)
                        {
                            Interaction.MsgBox("Black won!", MsgBoxStyle.OkOnly, null);
                            this.end_status = true;
                            return;
                        }
                        // X_Now is compared as text with -1; together with the Y_Now test, this
                        // skips the score when either coordinate is -1.
                        if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                        {
                            if (this.Y_Now != -1)
                            {
                                // Y_Now is the letter offset from a (97 is the character code of
                                // a), and X_Now is used as the digit as it stands: Y_Now 4 and
                                // X_Now 6 give e6.
                                move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                if (Operators.CompareString(move, "e6", false) == 0)
                                {
                                    // Shows both tallies with the square in brackets and stops. A
                                    // square other than e6, d3 or c4 falls through to the end of
                                    // the method with end_status unchanged and no turn switch.
                                    Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                    this.end_status = true;
                                    return;
                                }
                                if (Operators.CompareString(move, "d3", false) == 0)
                                {
                                    Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3)", MsgBoxStyle.OkOnly, null);
                                    this.end_status = true;
                                    return;
                                }
                                if (Operators.CompareString(move, "c4", false) == 0)
                                {
                                    Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4)", MsgBoxStyle.OkOnly, null);
                                    this.end_status = true;
                                    return;
                                }
                            }
                        }
                    }
                    else
                    {
                        // Same handling as above, with White ahead.
                        if (this.Grid[CellStatus.Black] < this.Grid[CellStatus.White])
                        {
                            if (!this.double_exe)
                            {
                                Interaction.MsgBox("White won!", MsgBoxStyle.OkOnly, null);
                                this.end_status = true;
                                return;
                            }
                            if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                            {
                                if (this.Y_Now != -1)
                                {
                                    move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                    if (Operators.CompareString(move, "e6", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "d3", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3) ", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "c4", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4) ", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Equal tallies: a draw, handled the same way.
                            if (!this.double_exe)
                            {
                                Interaction.MsgBox("Draw!", MsgBoxStyle.OkOnly, null);
                                this.end_status = true;
                                return;
                            }
                            if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                            {
                                if (this.Y_Now != -1)
                                {
                                    move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                    if (Operators.CompareString(move, "e6", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "d3", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3)", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "c4", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4)", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    bool noMoves;
                    // Neither side having a legal move also ends the game, even with empty cells
                    // left.
                    if (this.Grid.PuttableCount(CellStatus.Black) == 0 && this.Grid.PuttableCount(CellStatus.White) == 0)
                    {
                        noMoves = true;
                    }
                    else
                    {
                        noMoves = false;
                    }
                    if (noMoves)
                    {
                        if (this.Grid[CellStatus.Black] > this.Grid[CellStatus.White])
                        {
                            // Here the result message is shown before double_exe is tested, so
                            // with double_exe true the score message follows it.
                            Interaction.MsgBox("Black won!", MsgBoxStyle.OkOnly, null);
                            if (!this.double_exe)
                            {
                                this.end_status = true;
                                return;
                            }
                            if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                            {
                                if (this.Y_Now != -1)
                                {
                                    move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                    if (Operators.CompareString(move, "e6", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "d3", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3)", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "c4", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4)", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Same handling as above, with White ahead.
                            if (this.Grid[CellStatus.Black] < this.Grid[CellStatus.White])
                            {
                                Interaction.MsgBox("White won!", MsgBoxStyle.OkOnly, null);
                                if (!this.double_exe)
                                {
                                    this.end_status = true;
                                    return;
                                }
                                if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                                {
                                    if (this.Y_Now != -1)
                                    {
                                        move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                        if (Operators.CompareString(move, "e6", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                        if (Operators.CompareString(move, "d3", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3) ", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                        if (Operators.CompareString(move, "c4", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4) ", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Equal tallies with no moves left: a draw, shown before
                                // double_exe is tested.
                                Interaction.MsgBox("Draw!", MsgBoxStyle.OkOnly, null);
                                if (!this.double_exe)
                                {
                                    this.end_status = true;
                                    return;
                                }
                                if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                                {
                                    if (this.Y_Now != -1)
                                    {
                                        move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                        if (Operators.CompareString(move, "e6", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                        if (Operators.CompareString(move, "d3", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3)", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                        if (Operators.CompareString(move, "c4", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4)", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        // The game is not over by the tests above, but a side whose tally is 0 has
                        // lost.
                        if (this.Grid[CellStatus.Black] == 0)
                        {
                            Interaction.MsgBox("White won!", MsgBoxStyle.OkOnly, null);
                            if (!this.double_exe)
                            {
                                this.end_status = true;
                                return;
                            }
                            if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                            {
                                if (this.Y_Now != -1)
                                {
                                    move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                    if (Operators.CompareString(move, "e6", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "d3", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3)", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                    if (Operators.CompareString(move, "c4", false) == 0)
                                    {
                                        Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4)", MsgBoxStyle.OkOnly, null);
                                        this.end_status = true;
                                        return;
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Same handling as the branch above, for White's tally being 0.
                            if (this.Grid[CellStatus.White] == 0)
                            {
                                Interaction.MsgBox("Block won!", MsgBoxStyle.OkOnly, null);
                                if (!this.double_exe)
                                {
                                    this.end_status = true;
                                    return;
                                }
                                if (Operators.CompareString(this.X_Now.ToString(), "-1", false) != 0)
                                {
                                    if (this.Y_Now != -1)
                                    {
                                        move = Strings.Chr(this.Y_Now + 97) + this.X_Now.ToString();
                                        if (Operators.CompareString(move, "e6", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (e6) ", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                        if (Operators.CompareString(move, "d3", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (d3)", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                        if (Operators.CompareString(move, "c4", false) == 0)
                                        {
                                            Interaction.MsgBox("Double  Dummy Score is  Black : " + this.Grid[CellStatus.Black].ToString() + "  -  White : " + this.Grid[CellStatus.White].ToString() + " (c4)", MsgBoxStyle.OkOnly, null);
                                            this.end_status = true;
                                            return;
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Play goes on: the other side moves next, and CellStatus_now
                                // mirrors the new Turn.
                                if (this.Turn == CellStatus.Black)
                                {
                                    this.Turn = CellStatus.White;
                                    this.CellStatus_now = CellStatus.White;
                                }
                                else
                                {
                                    this.Turn = CellStatus.Black;
                                    this.CellStatus_now = CellStatus.Black;
                                }
                                // If that side has no legal move, it passes: the turn goes back,
                                // path is set and PA is added to out_s. This puts the pass right
                                // after the move that caused it.
                                if (this.Grid.PuttableCount(this.Turn) == 0)
                                {
                                    if (this.Turn == CellStatus.Black)
                                    {
                                        this.Turn = CellStatus.White;
                                        this.CellStatus_now = CellStatus.White;
                                    }
                                    else
                                    {
                                        this.Turn = CellStatus.Black;
                                    }
                                    this.path = true;
                                    this.out_s += "PA ";
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reflects every move across the a1 to h8 diagonal like one(), but through two chains of
        /// cases, then swaps e6 and f5. As a result, those two squares come out unchanged: f5
        /// transposes to e6 and is swapped back to f5, while c4 still becomes d3.
        /// </summary>
        public void three()
        {
            // results_t is empty when Button5_Click calls this, so nothing is re-read and chr as
            // loaded there is used.
            this.input_text = this.results_t;
            int length = Strings.Len(this.input_text);
            int pairCount = (int)Math.Round(length / 2.0);
            checked
            {
                for (this.i = 1; this.i <= pairCount; this.i++)
                {
                    this.j = 1 + 2 * (this.i - 1);
                    this.chr[this.i] = Strings.Mid(this.input_text, this.j, 2);
                }
                this.results_t = "";
                this.i = 1;
                do
                {
                    string column = Strings.Mid(this.chr[this.i], 1, 1);
                    string row = Strings.Mid(this.chr[this.i], 2, 1);
                    string newRow;
                    // The letter's position, a to h, becomes the new digit.
                    if (Operators.CompareString(column, "a", false) == 0)
                    {
                        newRow = "1";
                    }
                    else
                    {
                        if (Operators.CompareString(column, "b", false) == 0)
                        {
                            newRow = "2";
                        }
                        else
                        {
                            if (Operators.CompareString(column, "c", false) == 0)
                            {
                                newRow = "3";
                            }
                            else
                            {
                                if (Operators.CompareString(column, "d", false) == 0)
                                {
                                    newRow = "4";
                                }
                                else
                                {
                                    if (Operators.CompareString(column, "e", false) == 0)
                                    {
                                        newRow = "5";
                                    }
                                    else
                                    {
                                        if (Operators.CompareString(column, "f", false) == 0)
                                        {
                                            newRow = "6";
                                        }
                                        else
                                        {
                                            if (Operators.CompareString(column, "g", false) == 0)
                                            {
                                                newRow = "7";
                                            }
                                            else
                                            {
                                                if (Operators.CompareString(column, "h", false) == 0)
                                                {
                                                    newRow = "8";
                                                }
                                                else
                                                {
                                                    // Anything else, an empty entry included, gives an
                                                    // empty part, so entries past the end of the record
                                                    // add nothing.
                                                    newRow = "";
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    string newColumn;
                    // The digit 1 to 8 becomes the new letter a to h.
                    if (Operators.CompareString(row, "1", false) == 0)
                    {
                        newColumn = "a";
                    }
                    else
                    {
                        if (Operators.CompareString(row, "2", false) == 0)
                        {
                            newColumn = "b";
                        }
                        else
                        {
                            if (Operators.CompareString(row, "3", false) == 0)
                            {
                                newColumn = "c";
                            }
                            else
                            {
                                if (Operators.CompareString(row, "4", false) == 0)
                                {
                                    newColumn = "d";
                                }
                                else
                                {
                                    if (Operators.CompareString(row, "5", false) == 0)
                                    {
                                        newColumn = "e";
                                    }
                                    else
                                    {
                                        if (Operators.CompareString(row, "6", false) == 0)
                                        {
                                            newColumn = "f";
                                        }
                                        else
                                        {
                                            if (Operators.CompareString(row, "7", false) == 0)
                                            {
                                                newColumn = "g";
                                            }
                                            else
                                            {
                                                if (Operators.CompareString(row, "8", false) == 0)
                                                {
                                                    newColumn = "h";
                                                }
                                                else
                                                {
                                                    newColumn = "";
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    string move = newColumn + newRow;
                    // The swap applies to every move, not only the first, so any f5 or e6 in the
                    // record keeps its square.
                    if (Operators.CompareString(move, "e6", false) == 0)
                    {
                        move = "f5";
                    }
                    else
                    {
                        if (Operators.CompareString(move, "f5", false) == 0)
                        {
                            move = "e6";
                        }
                    }
                    this.results_t += move;
                    this.i++;
                }
                while (this.i <= 60);
            }
        }
		
        /// <summary>
        /// Fills the letter and digit tables used by the replay and sets up the board. Load runs
        /// before the form can be clicked, so the tables are ready before Start_3 needs them.
        /// </summary>
        private void Form1_Load(object sender, EventArgs e)
		{
			// Replaces the text set in InitializeComponent to show that the conversion works in
			// both directions.
			this.Button3.Text = "NBoard <--> WZebra";
			this.XStr[1] = "a";
			this.XStr[2] = "b";
			this.XStr[3] = "c";
			this.XStr[4] = "d";
			this.XStr[5] = "e";
			this.XStr[6] = "f";
			this.XStr[7] = "g";
			this.XStr[8] = "h";
			this.XStr2[1] = "A";
			this.XStr2[2] = "B";
			this.XStr2[3] = "C";
			this.XStr2[4] = "D";
			this.XStr2[5] = "E";
			this.XStr2[6] = "F";
			this.XStr2[7] = "G";
			this.XStr2[8] = "H";
			checked
			{
				for (int i = 1; i <= 8; i++)
				{
					// Str(i) has a leading space for a positive number; Mid from position 2 leaves
					// just the digit.
					this.YStr[i] = Strings.Mid(Conversion.Str(i), 2);
				}
				// The board is set up at load; Clear and each replay reset it again.
				this.Grid.Initialize();
			}
		}
		
		/// <summary>
		/// Shows a fixed description of what the form converts.
		/// </summary>
		private void ヘルプHToolStripMenuItem_Click(object sender, EventArgs e)
		{
			Interaction.MsgBox("The Reversi diagrams, those begin the squares without f5, will be corrected the diagrams those begin from f5. Furthermore, large characters will be smalls, and spaces will be deleted." + "\r" + "'PA' as the pass will be deleted." + "\r" + "The other moves will be chainged in all cases." + "\r" + "Furthermore, another move by white line  symmetry will be chainged." + "\r" + "And, WZebra moving format will be changed to the NBoard format.", MsgBoxStyle.OkOnly, null);
		}
		
		/// <summary>
		/// Opens a CODE window owned by this form. Show returns at once, so both windows stay
		/// usable.
		/// </summary>
		private void コードToolStripMenuItem_Click(object sender, EventArgs e)
		{
			CODE codeForm = new CODE();
			codeForm.Owner = this;
			codeForm.Show();
		}

        /// <summary>
        /// Switches between the two record forms, chosen by the first character. Input that does
        /// not open with a lowercase letter has A to H lowercased and spaces dropped, and is shown
        /// with Pa removed. Lowercase input is replayed by Start_3 into the uppercase spaced form.
        /// </summary>
        private void Button3_Click(object sender, EventArgs e)
		{
			this.input_text = this.txtInput.Text;
			this.input_text = this.input_text.Trim();
			// Only this first character decides the direction; a leading digit or an uppercase
			// letter both take the lowercasing branch.
			char first = Conversions.ToChar(Strings.Mid(this.input_text, 1, 1));
			string lowered = "";
			if (!char.IsLower(first))
			{
				int length = Strings.Len(this.input_text);
				checked
				{
					string letter = "";
					lowered = "";
					for (this.i = 1; this.i <= length; this.i++)
					{
						letter = Strings.Mid(this.input_text, this.i, 1);
						// Spaces are dropped. Letters other than A to H, P among them, pass
						// through unchanged.
						if (Operators.CompareString(letter, " ", false) != 0)
						{
							if (Operators.CompareString(letter, "A", false) == 0)
							{
								letter = "a";
							}
							if (Operators.CompareString(letter, "B", false) == 0)
							{
								letter = "b";
							}
							if (Operators.CompareString(letter, "C", false) == 0)
							{
								letter = "c";
							}
							if (Operators.CompareString(letter, "D", false) == 0)
							{
								letter = "d";
							}
							if (Operators.CompareString(letter, "E", false) == 0)
							{
								letter = "e";
							}
							if (Operators.CompareString(letter, "F", false) == 0)
							{
								letter = "f";
							}
							if (Operators.CompareString(letter, "G", false) == 0)
							{
								letter = "g";
							}
							if (Operators.CompareString(letter, "H", false) == 0)
							{
								letter = "h";
							}
							lowered += letter;
						}
					}
					this.results_t = lowered;
					// PA becomes Pa once its A is lowercased, so removing Pa drops the passes: "F5
					// D6 PA C3" shows as f5d6c3. results_t itself still holds the Pa.
					this.txtOutput.Text = this.results_t.Replace("Pa", "");
				}
			}
			else
			{
                // The trimmed text is split into pairs with no space handling, so it should be
                // compact, such as f5d6c3.
                this.Start_3(this.input_text);
			}
		}
		
		/// <summary>
		/// Applies three() to a record whose third and fourth characters are f6, that is, whose
		/// second move is f6. Any other input leaves the output as it was.
		/// </summary>
		private void Button5_Click(object sender, EventArgs e)
		{
			this.input_text = this.txtInput.Text;
			this.input_text = this.input_text.Trim();
			if (Operators.CompareString(Strings.Mid(this.input_text, 3, 2), "f6", false) == 0)
			{
				int length = Strings.Len(this.input_text);
				// chr is emptied so that no moves of a longer record are left after the new one.
				Array.Clear(this.chr, 0, this.chr.Length);
				checked
				{
					// Same half-to-even split as in Button1_Click.
					int pairCount = (int)Math.Round(length / 2.0);
					for (this.i = 1; this.i <= pairCount; this.i++)
					{
						this.j = 1 + 2 * (this.i - 1);
						this.chr[this.i] = Strings.Mid(this.input_text, this.j, 2);
					}
					// three() reads results_t, so it is emptied first and three() works on the chr
					// just loaded, not on a result left by an earlier click.
					this.results_t = "";
					this.three();
				}
				this.txtOutput.Text = this.results_t;
			}
		}
		
		/// <summary>
		/// Focuses and selects the output so that it can be copied.
		/// </summary>
		private void SelectToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.txtOutput.Focus();
			this.txtOutput.SelectAll();
		}
		
		/// <summary>
		/// Replays the untrimmed input through Start_3, unlike Button3_Click, which trims it first.
		/// </summary>
		private void Button6_Click(object sender, EventArgs e)
		{
            this.Start_3(this.txtInput.Text);
		}
		
		/// <summary>
		/// Trims the input, writes it back and selects it, so that surrounding blanks are not
		/// copied.
		/// </summary>
		private void SelectInputToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.input_text = this.txtInput.Text;
			this.input_text = this.input_text.Trim();
			this.txtInput.Text = this.input_text;
			this.txtInput.Focus();
			this.txtInput.SelectAll();
		}

	}
}
