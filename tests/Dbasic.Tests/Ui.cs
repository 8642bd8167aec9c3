using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Dbasic.Tests
{
	// Plays the user at the program's dialogs: each step runs on the next modal window that is open.
	public static class Ui
	{
		public static void Answer(params Action<Form>[] steps)
		{
			var queue = new Queue<Action<Form>>(steps);
			var timer = new Timer { Interval = 150 };
			timer.Tick += (s, e) =>
			{
				Form form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible);
				if (form == null) return;
				if (queue.Count == 0) { timer.Stop(); return; }
				queue.Dequeue()(form);
			};
			timer.Start();
		}

		public static T Find<T>(Control parent, string name) where T : Control
		{
			return (T)parent.Controls.Find(name, true).First();
		}

		public static Action<Form> Pick(int index)
		{
			return f => { Find<ListBox>(f, "list").SelectedIndex = index; Find<Button>(f, "ok").PerformClick(); };
		}
	}
}
