// Stand-ins for the phone's hardware libraries. HardKeys raises HardKeyPressed for the form's Enter, Left and
// Right keys (each caught where its flag is true) and keeps the key in KeyPressed; Hardware.ShowTodayScreen
// stands for the phone's home screen by minimizing the program's forms.
using System;
using System.Linq;
using System.Windows.Forms;

public class HardKeys
{
	public HardKeys(Form form, bool enter, bool left, bool right)
	{
		form.KeyPreview = true;
		form.KeyDown += (sender, e) =>
		{
			if (!(e.KeyCode == Keys.Enter && enter || e.KeyCode == Keys.Left && left || e.KeyCode == Keys.Right && right)) return;
			e.SuppressKeyPress = true;
			KeyPressed = (int)e.KeyCode;
			HardKeyPressed?.Invoke(this, EventArgs.Empty);
		};
	}

	public event EventHandler HardKeyPressed;

	public int KeyPressed { get; private set; }
	public int KeyEnter { get { return (int)Keys.Enter; } }
	public int KeyLeft { get { return (int)Keys.Left; } }
	public int KeyRight { get { return (int)Keys.Right; } }
}

public class Hardware
{
	public void ShowTodayScreen()
	{
		foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
			form.WindowState = FormWindowState.Minimized;
	}
}
