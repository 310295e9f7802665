using System.Windows.Forms;

namespace Othello_changer
{
	/// <summary>
	/// The form that コードToolStripMenuItem_Click opens. No menu item calls that handler, and
	/// nothing says what the form shows, so it is a plain form.
	/// </summary>
	public class CODE : Form
	{
	}
}
