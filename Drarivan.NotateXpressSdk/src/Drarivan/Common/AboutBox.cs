/*
 * A fixed-size dialog built entirely in code that shows the name and version of the assembly
 * holding AboutBox. The OK button sets DialogResult.OK, which closes a form shown with ShowDialog,
 * and AcceptButton lets Enter press it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Drarivan.Common.Net
{
	/// <summary>
	/// The about dialog of the annotation SDK: its name and version.
	/// </summary>
	internal class AboutBox : Form
	{
		public AboutBox()
		{
			var name = typeof(AboutBox).Assembly.GetName();
			Text = "About " + name.Name;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(320, 110);
			var label = new Label { Text = name.Name + "\nVersion " + name.Version, Location = new Point(12, 12), Size = new Size(296, 50) };
			var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(233, 72) };
			Controls.Add(label);
			Controls.Add(ok);
			AcceptButton = ok;
		}
	}
}
