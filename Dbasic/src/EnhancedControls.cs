using System;
using System.Collections;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Dbasic.EnhancedControls
{
	// A control of the program whose events are joined to the subs named <name>_<event>.
	public interface IEnhancedControl
	{
		void AddEvents();
		void AddRunTimeEvent(string eventName, string subName);
	}

	// Joins the events of the program's controls and library objects to its subs.
	public class CEnhancedObject
	{
		readonly b4p program;
		// Each library object's name, by the object.
		public Hashtable htShemotAzamim = new Hashtable();

		public CEnhancedObject(b4p program)
		{
			this.program = program;
		}

		public object GetControlStringOrRef(string module, string name)
		{
			return program.htControls["__" + module + "_" + name];
		}

		// Joins each sub named <name>_<event> to that event of the control.
		public void AddEvents(IEnhancedControl control, string name)
		{
			foreach (string subName in new ArrayList(program.htSubs.Keys))
				if (subName.StartsWith(name + "_"))
					control.AddRunTimeEvent(subName.Substring(name.Length + 1), subName);
		}

		public void AddRunTimeEvent(object target, string name, string eventName, string subName)
		{
			EventInfo info = target.GetType().GetEvent(eventName, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
			if (info != null)
				info.AddEventHandler(target, new EventHandler((sender, e) => RunSub(subName)));
		}

		// The one handler of the library objects' events: runs the sub named after the object and one of its events.
		public void MetapelEruim(object sender, EventArgs e)
		{
			string name = (string)htShemotAzamim[sender];
			if (name == null) return;
			foreach (EventInfo info in sender.GetType().GetEvents())
				if (program.htSubs.ContainsKey(name + "_" + info.Name.ToLower()))
				{
					RunSub(name + "_" + info.Name.ToLower());
					return;
				}
		}

		public void RunSub(string subName, params string[] args)
		{
			Delegate sub = (Delegate)program.htSubs[subName];
			if (sub is b4p.del0) ((b4p.del0)sub)();
			else if (sub is b4p.del2) ((b4p.del2)sub)(args[0], args[1]);
		}
	}

	// A screen of the program, as large as the screen's working area, with a drawing layer behind its controls.
	public class CEnhancedForm : Form, IEnhancedControl
	{
		readonly b4p program;
		public string name;
		// When set, closing the form only hides it.
		public bool cancelClose;
		public Graphics graphics;
		string closeSub;

		public CEnhancedForm(b4p program)
		{
			this.program = program;
			StartPosition = FormStartPosition.Manual;
			Bounds = Screen.PrimaryScreen.WorkingArea;
			// The program counts in the phone's 96-dpi units; autoScale takes them to this screen's dpi.
			if (b4p.autoScale)
				using (Graphics screen = CreateGraphics()) { b4p.fixX = screen.DpiX / 96; b4p.fixY = screen.DpiY / 96; }
			BackgroundImage = new Bitmap(Width, Height);
			graphics = Graphics.FromImage(BackgroundImage);
		}

		// Makes this form the shown one, in place of the one shown before.
		public void show()
		{
			CEnhancedForm previous = program.shownForm;
			if (program.mainForm == null) program.mainForm = this;
			program.shownForm = this;
			Show();
			BringToFront();
			if (previous != null && previous != this) previous.Hide();
		}

		public void AddEvents()
		{
			program.CEnhancedObject.AddEvents(this, name);
		}

		public void AddRunTimeEvent(string eventName, string subName)
		{
			if (eventName == "close") closeSub = subName;
			else program.CEnhancedObject.AddRunTimeEvent(this, name, eventName, subName);
		}

		// Each control comes at its design place and size; the screen's scale puts it on the screen's pixels, once.
		protected override void OnControlAdded(ControlEventArgs e)
		{
			Control c = e.Control;
			c.Bounds = new Rectangle((int)(c.Left * b4p.fixX), (int)(c.Top * b4p.fixY), (int)(c.Width * b4p.fixX), (int)(c.Height * b4p.fixY));
			base.OnControlAdded(e);
		}

		protected override void OnFormClosing(FormClosingEventArgs e)
		{
			if (cancelClose && !program.quitFlag)
			{
				e.Cancel = true;
				Hide();
				return;
			}
			if (closeSub != null) program.CEnhancedObject.RunSub(closeSub);
			base.OnFormClosing(e);
		}

		protected override void OnFormClosed(FormClosedEventArgs e)
		{
			base.OnFormClosed(e);
			if (this == program.mainForm && !program.quitFlag) program.CloseProgram();
		}
	}

	public class CEnhancedTextBox : TextBox, IEnhancedControl
	{
		readonly b4p program;
		public string name;

		public CEnhancedTextBox(b4p program)
		{
			this.program = program;
		}

		public bool multiline
		{
			get { return Multiline; }
			set { Multiline = value; }
		}

		public void AddEvents()
		{
			program.CEnhancedObject.AddEvents(this, name);
		}

		public void AddRunTimeEvent(string eventName, string subName)
		{
			program.CEnhancedObject.AddRunTimeEvent(this, name, eventName, subName);
		}
	}

	public class CEnhancedLabel : Label
	{
		public string name;

		public CEnhancedLabel(b4p program)
		{
		}

		public bool Transparent
		{
			get { return BackColor == Color.Transparent; }
			set { if (value) BackColor = Color.Transparent; }
		}

		// Draws the text even where its line is taller than the label, as the phone does.
		protected override void OnPaint(PaintEventArgs e)
		{
			using (var brush = new SolidBrush(Enabled ? ForeColor : SystemColors.GrayText))
				e.Graphics.DrawString(Text, Font, brush, ClientRectangle);
		}
	}

	public class CEnhancedCombo : ComboBox, IEnhancedControl
	{
		readonly b4p program;
		public string name;

		public CEnhancedCombo(b4p program)
		{
			this.program = program;
			DropDownStyle = ComboBoxStyle.DropDownList;
		}

		public void AddEvents()
		{
			program.CEnhancedObject.AddEvents(this, name);
		}

		// selectionchanged passes the chosen index and value to its sub.
		public void AddRunTimeEvent(string eventName, string subName)
		{
			if (eventName == "selectionchanged")
				SelectedIndexChanged += (sender, e) => program.CEnhancedObject.RunSub(subName,
					SelectedIndex.ToString(b4p.cul), SelectedItem == null ? "" : SelectedItem.ToString());
			else program.CEnhancedObject.AddRunTimeEvent(this, name, eventName, subName);
		}
	}

	public class CEnhancedImage : PictureBox, IEnhancedControl
	{
		readonly b4p program;
		public string name;

		public CEnhancedImage(b4p program)
		{
			this.program = program;
		}

		public Image MyBitmap
		{
			get { return Image; }
			set { Image = value; }
		}

		// The size mode's name with a leading "c", such as cStretchImage.
		public string MyImageMode
		{
			get { return "c" + SizeMode; }
			set { SizeMode = (PictureBoxSizeMode)Enum.Parse(typeof(PictureBoxSizeMode), value.Substring(1)); }
		}

		public void AddEvents()
		{
			program.CEnhancedObject.AddEvents(this, name);
		}

		public void AddRunTimeEvent(string eventName, string subName)
		{
			program.CEnhancedObject.AddRunTimeEvent(this, name, eventName, subName);
		}
	}

	public class CEnhancedButton : Button, IEnhancedControl
	{
		readonly b4p program;
		public string name;

		public CEnhancedButton(b4p program)
		{
			this.program = program;
		}

		public void AddEvents()
		{
			program.CEnhancedObject.AddEvents(this, name);
		}

		public void AddRunTimeEvent(string eventName, string subName)
		{
			program.CEnhancedObject.AddRunTimeEvent(this, name, eventName, subName);
		}
	}

	public class CEnhancedTimer : Timer, IEnhancedControl
	{
		readonly b4p program;
		public string name;

		public CEnhancedTimer(b4p program)
		{
			this.program = program;
		}

		public void AddEvents()
		{
			program.CEnhancedObject.AddEvents(this, name);
		}

		public void AddRunTimeEvent(string eventName, string subName)
		{
			program.CEnhancedObject.AddRunTimeEvent(this, name, eventName, subName);
		}
	}
}
