// Stand-ins for the phone's hardware libraries. HardKeys takes the Enter, Left and Right keys (each where its flag
// is true) while the form has the keyboard, before any of its controls sees them, as the phone's hard keys are
// taken; it keeps the key in KeyPressed and raises HardKeyPressed. Hardware.ShowTodayScreen stands for the phone's
// home screen by minimizing the program's forms.
using System;
using System.Linq;
using System.Windows.Forms;

public class HardKeys : IMessageFilter
{
	const int WM_KEYDOWN = 0x100;
	readonly Form form;
	readonly bool enter, left, right;

	public HardKeys(Form form, bool enter, bool left, bool right)
	{
		this.form = form;
		this.enter = enter;
		this.left = left;
		this.right = right;
		Application.AddMessageFilter(this);
	}

	public bool PreFilterMessage(ref Message m)
	{
		Keys key = (Keys)(int)m.WParam & Keys.KeyCode;
		if (m.Msg != WM_KEYDOWN || !(key == Keys.Enter && enter || key == Keys.Left && left || key == Keys.Right && right)) return false;
		Control target = Control.FromHandle(m.HWnd);
		if (target == null || target.FindForm() != form) return false;
		KeyPressed = (int)key;
		HardKeyPressed?.Invoke(this, EventArgs.Empty);
		return true;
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
