/*
 * Builds a small fixed-size modal form with a prompt, a prefilled text box and OK and Cancel
 * buttons, shows it, and copies the box's text back into input whichever button closed it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace SyreLix
{
	public static class USDHelper
	{
		/// <summary>
		/// Asks for one line of text; input holds the starting text and, after OK, the answer.
		/// </summary>
		public static DialogResult ShowInputDialog(string title, string prompt, ref string input)
		{
			using (Form form = new Form())
			{
				Label label = new Label() { Text = prompt, Location = new Point(10, 10), Size = new Size(380, 34) };
				TextBox textBox = new TextBox() { Text = input, Location = new Point(10, 48), Width = 380 };
				Button ok = new Button() { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(234, 80) };
				Button cancel = new Button() { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(315, 80) };
				form.Text = title;
				form.ClientSize = new Size(400, 112);
				form.FormBorderStyle = FormBorderStyle.FixedDialog;
				form.StartPosition = FormStartPosition.CenterParent;
				form.MinimizeBox = false;
				form.MaximizeBox = false;
				form.Controls.AddRange(new Control[] { label, textBox, ok, cancel });
				// Enter and Escape press OK and Cancel, whose DialogResult values close the form
				// and become ShowDialog's result.
				form.AcceptButton = ok;
				form.CancelButton = cancel;
				DialogResult result = form.ShowDialog();
				// Read here, before the using block disposes the form and its controls.
				input = textBox.Text;
				return result;
			}
		}
	}
}
