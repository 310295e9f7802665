/*
 * Drives Form1 through its buttons and menu items in xUnit tests, each on a freshly shown form.
 * Run puts a record in the input box, clicks a button and returns the output box, so each
 * assertion checks one job's text result. Boxes watches for message boxes with a WinForms timer
 * while an action runs and closes them, so tests that open dialogs do not block. Tests often run
 * one job before the checked one, so any state the form keeps between clicks would show in the
 * result.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Othello_changer;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Othellochanger.Tests
{
	public class Form1Tests
	{
		/// <summary>
		/// Opens the window as Program does and shows it, so that Form1_Load runs.
		/// </summary>
		private static Form1 Open()
		{
			Form1 form = new Form1();
			form.Show();
			return form;
		}

		/// <summary>
		/// The returned text is whatever the output box holds after the click, so a job that leaves
		/// it untouched returns the previous result.
		/// </summary>
		private static string Run(Form1 form, string input, Button button)
		{
			form.txtInput.Text = input;
			button.PerformClick();
			return form.txtOutput.Text;
		}

		/// <summary>
		/// Runs action and closes every message box it opens, returning their texts.
		/// </summary>
		private static List<string> Boxes(Action action)
		{
			List<string> texts = new List<string>();
			// This timer ticks on the UI message loop, which a modal message box keeps running, so
			// boxes are closed while action is still blocked inside it.
			Timer timer = new Timer { Interval = 50 };
			timer.Tick += (s, e) =>
			{
				foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
				{
					// Reads the box's private msgbox_text field by reflection; if the type has no
					// such field, GetField returns null and this line throws.
					texts.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
					box.Close();
				}
			};
			timer.Start();
			action();
			timer.Stop();
			return texts;
		}

		[Theory]
		[InlineData("e6f4", "f5d6")]
		[InlineData("d3c3", "f5f6")]
		[InlineData("c4e3", "f5d6")]
		[InlineData("f5d6", "")]
		public void ToF5RewritesEachOpening(string input, string expected)
		{
			using (Form1 form = Open())
			{
				// A longer record first, so that none of its moves may be left in the result.
				Run(form, "e6f4c3c4d3", form.Button1);
				Assert.Equal(expected, Run(form, input, form.Button1));
			}
		}

		[Fact]
		public void ClearEmptiesBothBoxesAndTheNextReplayStartsClean()
		{
			using (Form1 form = Open())
			{
				// Replay writes moves in uppercase, each followed by a space; the second replay
				// after Clear must match, so nothing from the first carries over.
				Assert.Equal("F5 D6 C3 D3 C4 ", Run(form, "f5d6c3d3c4", form.Button3));
				form.Button2.PerformClick();
				Assert.Equal("", form.txtInput.Text);
				Assert.Equal("", form.txtOutput.Text);
				Assert.Equal("F5 D6 C3 D3 C4 ", Run(form, "f5d6c3d3c4", form.Button3));
			}
		}

		[Fact]
		public void SpacedUppercaseBecomesLowercaseWithoutPasses()
		{
			using (Form1 form = Open())
			{
				Assert.Equal("f5d6c3d3", Run(form, "F5 D6 C3 PA D3", form.Button3));
			}
		}

		[Fact]
		public void LowercaseIsReplayedWithItsPass()
		{
			using (Form1 form = Open())
			{
				// PA marks the pass that follows h6, and the shorter second record gets no moves
				// left from the first.
				Assert.Equal("F5 F6 D3 G5 H5 H4 F7 H6 PA ", Run(form, "f5f6d3g5h5h4f7h6", form.Button3));
				Assert.Equal("F5 D6 ", Run(form, "f5d6", form.Button3));
			}
		}

		[Fact]
		public void ReplayShowsTheEndOfTheGame()
		{
			using (Form1 form = Open())
			{
				List<string> boxes = Boxes(() => Run(form, "f5f4c3c6c5d6f3c4c7", form.Button3));
				Assert.Equal(new[] { "Black won!" }, boxes);
			}
		}

		[Theory]
		[InlineData("c4", "c4e3")]
		[InlineData("d3", "d3c5")]
		[InlineData("e6", "e6f4")]
		public void OthersRewritesF5ToTheCheckedMove(string move, string expected)
		{
			using (Form1 form = Open())
			{
				((RadioButton)form.Controls["RadioB_" + move]).Checked = true;
				Run(form, "f5d6c3d3c4", form.Button4);
				Assert.Equal(expected, Run(form, "f5d6", form.Button4));
			}
		}

		[Theory]
		[InlineData("")]
		[InlineData("e6f4")]
		public void OthersLeavesTheResultForOtherInput(string input)
		{
			using (Form1 form = Open())
			{
				form.RadioB_e6.Checked = true;
				form.txtOutput.Text = "kept";
				Assert.Equal("kept", Run(form, input, form.Button4));
			}
		}

		[Fact]
		public void SymmetryMirrorsTheNewInputAfterAnotherJob()
		{
			using (Form1 form = Open())
			{
				Run(form, "e6f4", form.Button1);
				Assert.Equal("f5f6e6d6", Run(form, "f5f6e6f4", form.Button5));
				// A record that does not start with f5f6 leaves the earlier result, so it stays
				// f5f6e6d6.
				Assert.Equal("f5f6e6d6", Run(form, "f5d6c3", form.Button5));
				Assert.Equal("f5f6", Run(form, "f5f6", form.Button5));
			}
		}

		[Fact]
		public void IntroductionShowsTheHelpText()
		{
			using (Form1 form = Open())
			{
				List<string> boxes = Boxes(() => form.ヘルプHToolStripMenuItem.PerformClick());
				Assert.Single(boxes);
				Assert.StartsWith("The Reversi diagrams", boxes[0]);
			}
		}

		[Fact]
		public void SelectMenusSelectResultAndTrimmedInput()
		{
			using (Form1 form = Open())
			{
				Run(form, "e6f4", form.Button1);
				form.SelectToolStripMenuItem.PerformClick();
				Assert.Equal("f5d6", form.txtOutput.SelectedText);
				form.txtInput.Text = "  e6f4 ";
				form.SelectInputToolStripMenuItem.PerformClick();
				Assert.Equal("e6f4", form.txtInput.SelectedText);
			}
		}
	}
}
