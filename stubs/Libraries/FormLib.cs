// Stand-in for the outside FormLib library: masks a form's password boxes.
using System.Windows.Forms;

namespace FormLib
{
	public class FormLib
	{
		public FormLib(Form form, object program)
		{
		}

		public void SetPasswordTextBox(TextBox box)
		{
			box.PasswordChar = '*';
		}
	}
}
