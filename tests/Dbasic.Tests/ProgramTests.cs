/*
 * Drives the whole program end to end. Program creates a bare b4p, runs its string[] constructor
 * on an STA thread and waits until a form is visible. Every later step then runs on that thread
 * through the main form's Invoke, while Ui.Answer answers any modal windows. ProgramTests covers
 * the start, settings kept across restarts, activation, counters, the send-time field,
 * orientation, layout, forms opened by buttons, the soft keyboard and error handling. Each test
 * first clears the stored settings. Parallel test runs are turned off for the assembly, because
 * the tests share the registry, the environment and the screen.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;
using Dbasic;
using Dbasic.EnhancedControls;
using Microsoft.Win32;
using Timer = System.Windows.Forms.Timer;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Dbasic.Tests
{
	// The program as its own Main starts it, on its own thread; the steps run on that thread through the shown form.
	public sealed class Program : IDisposable
	{
		/// <summary>
		/// No constructor runs here, so the field already exists when the thread runs the
		/// constructor on this same object. That lets the waiting loop read shownForm while the
		/// start is still under way.
		/// </summary>
		public readonly b4p App = (b4p)FormatterServices.GetUninitializedObject(typeof(b4p));
		public string StartMessage;
		readonly Thread thread;

		public Program()
		{
			thread = new Thread(() =>
			{
				// The first modal window that appears at start has its text recorded and is then
				// closed, so the constructor can go on.
				Ui.Answer(f => { StartMessage = Text(f); f.Close(); });
				// Calling the constructor through reflection on App fills the existing object
				// rather than creating a new one.
				typeof(b4p).GetConstructor(new[] { typeof(string[]) }).Invoke(App, new object[] { new string[0] });
			});
			// Windows Forms windows and dialogs need a single-threaded apartment thread.
			thread.SetApartmentState(ApartmentState.STA);
			thread.Start();
			// Polls every 50 ms until a shown form has a handle and is visible. If the thread ends
			// first, the start failed, and the recorded message goes into the exception.
			while (App.shownForm == null || !App.shownForm.IsHandleCreated || !App.shownForm.Visible)
				if (!thread.IsAlive) throw new Exception("The program ended at its start: " + StartMessage); else Thread.Sleep(50);
		}

		public static string Text(Control c)
		{
			// Mono's message box draws its text, kept in a field.
			FieldInfo message = c.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
			// Joins the control's text and that of all its children, depth first, with '|' between
			// them. A dialog's message and button captions can then be searched as one string.
			string all = message != null ? message.GetValue(c) + "|" + c.Text : c.Text;
			foreach (Control child in c.Controls) all += "|" + Text(child);
			return all;
		}

		public T Do<T>(Func<T> step, params Action<Form>[] answers)
		{
			// Ui.Answer is started on the UI thread, so its timer ticks there. Invoke blocks until
			// step returns, and its result is cast back to T.
			return (T)App.mainForm.Invoke(new Func<T>(() => { Ui.Answer(answers); return step(); }));
		}

		public string Run(string sub, params Action<Form>[] answers)
		{
			// Subs are stored in htSubs as delegates keyed by name and are called with no
			// arguments.
			return Do(() => (string)((Delegate)App.htSubs[sub]).DynamicInvoke(), answers);
		}

		public T Get<T>(string name) { return (T)App.htControls[name]; }

		public T Field<T>(string name)
		{
			// Reads a private instance field of b4p by name. A misspelt name makes GetField return
			// null, and the call then throws.
			return (T)typeof(b4p).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(App);
		}

		public void Dispose()
		{
			// Sets quitFlag and closes the main form on its own thread. The join then waits at
			// most five seconds for the thread to end.
			App.mainForm.Invoke(new Action(() => { App.quitFlag = true; App.mainForm.Close(); }));
			thread.Join(5000);
		}

		public static void ForgetSettings()
		{
			// The false arguments make both deletes pass quietly when the key or the value is
			// missing, so a first run needs nothing stored.
			Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\Basic4ppc\Setting", false);
			using (RegistryKey init = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("init")) init.DeleteValue("Depend25", false);
		}
	}

	public class ProgramTests
	{
		/// <summary>
		/// xUnit makes a new instance for each test, so every test starts with no saved settings
		/// and no activation value.
		/// </summary>
		public ProgramTests() { Program.ForgetSettings(); }

		[Fact]
		public void AnUnactivatedStartSaysDemoAndShowsForm1WithTheContactsButtonDisabled()
		{
			using (var p = new Program())
			{
				// With no Depend25 value stored, the start message is expected to contain this
				// word.
				Assert.Contains("demoverze", p.StartMessage);
				Assert.Same(p.Get<CEnhancedForm>("__main_form1"), p.App.shownForm);
				Assert.False(p.Do(() => p.Get<Control>("__main_btn5").Enabled));
				Assert.True(p.Do(() => p.Get<Timer>("__main_timer2").Enabled));
			}
		}

		[Fact]
		public void SettingsAreSavedAndReadBackAfterARestart()
		{
			// The first instance saves through the btn3 click sub and is disposed before the
			// second one starts, so the values read later must come from storage.
			using (var p = new Program())
				p.Do(() =>
				{
					p.Get<TextBox>("__main_textbox5").Text = "603123456";
					p.Get<TextBox>("__main_textbox8").Text = "tajne";
					p.Get<ComboBox>("__main_combobox1").SelectedIndex = 1;
					return p.Run("__main_btn3_click");
				});
			using (var p = new Program())
			{
				Assert.Equal("603123456", p.Do(() => p.Get<TextBox>("__main_textbox5").Text));
				Assert.Equal("tajne", p.Do(() => p.Get<TextBox>("__main_textbox8").Text));
				Assert.Equal(1, p.Do(() => p.Get<ComboBox>("__main_combobox1").SelectedIndex));
			}
		}

		[Fact]
		public void ActivationStoresTheTypedCodeAsThreeBytes()
		{
			using (var p = new Program())
			{
				string said = null;
				p.Do(() => { p.Get<TextBox>("__main_textbox11").Text = "123456"; return ""; });
				// Reads and closes the message box that the activation sub shows.
				p.Run("__main_btn14_click", f => { said = Program.Text(f); f.Close(); });
				Assert.Contains("znovu", said);
			}
			using (RegistryKey init = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("init"))
				Assert.Equal(new byte[] { 12, 34, 56, 0, 0 }, (byte[])init.GetValue("Depend25"));
		}

		[Fact]
		public void CounterResetStoresZeroAndShowsIt()
		{
			using (var p = new Program())
			{
				p.Run("__main_button1_click");
				// The label shows the zeroed counter followed by a slash, and the registry holds
				// it as the string "0".
				Assert.Equal("0/", p.Do(() => p.Get<Label>("__main_label31").Text));
				Assert.Equal("0", Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\Basic4ppc\Setting").GetValue("counter1"));
			}
		}

		[Fact]
		public void NewMessageClearsTheFieldsAndTheCharacterCountFollowsTheText()
		{
			using (var p = new Program())
			{
				// The timer tick recomputes the label, here for a four-character text.
				p.Do(() => { p.Get<TextBox>("__main_textbox3").Text = "ahoj"; return p.Run("__main_timer1_tick"); });
				Assert.Equal("sms text (4)", p.Do(() => p.Get<Label>("__main_label3").Text));
				p.Run("__main_btn4_click");
				Assert.Equal("", p.Do(() => p.Get<TextBox>("__main_textbox3").Text));
			}
		}

		[Fact]
		public void TypeThreeShowsTheSendTimeAndTypeZeroHidesIt()
		{
			using (var p = new Program())
			{
				p.Do(() => { p.Get<ComboBox>("__main_combobox2").SelectedIndex = 3; return ""; });
				Assert.True(p.Do(() => p.Get<TextBox>("__main_textbox12").Visible));
				// The send time is expected as 14 characters that begin with today's date in
				// yyyyMMdd form.
				Assert.Equal(14, p.Field<string>("var__main_casodes").Length);
				Assert.StartsWith(DateTime.Now.ToString("yyyyMMdd"), p.Field<string>("var__main_casodes"));
				p.Do(() => { p.Get<ComboBox>("__main_combobox2").SelectedIndex = 0; return ""; });
				Assert.False(p.Do(() => p.Get<TextBox>("__main_textbox12").Visible));
			}
		}

		[Fact]
		public void OrientationTurnsTheScreenToLandscapeAndBack()
		{
			using (var p = new Program())
			{
				// The start lays Form1 out for the screen it finds: portrait or landscape.
				for (int i = 0; i < 2; i++)
				{
					// Each pass reads the current orientation, so the test holds whichever way the
					// screen started. Two passes bring it back to the start.
					bool portrait = p.Field<string>("var__main_orientation") == "P";
					p.Run("__main_btn1_click");
					Assert.Equal(portrait ? Microsoft.WindowsCE.Forms.ScreenOrientation.Angle270 : Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0,
						Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation);
					Assert.Equal(portrait ? "L" : "P", p.Field<string>("var__main_orientation"));
					Assert.Equal(portrait ? "orientace" : "P/L", p.Do(() => p.Get<Control>("__main_btn1").Text));
				}
			}
		}

		// Form1's place and its controls' places, as the user sees them.
		static string Layout(Program p)
		{
			return p.Do(() =>
			{
				var form1 = p.Get<CEnhancedForm>("__main_form1");
				// Builds one string from the form's bounds and each control's text and bounds, so
				// that two layouts can be compared as a whole.
				return form1.Bounds + string.Concat(form1.Controls.Cast<Control>().Select(c => " " + c.Text + c.Bounds));
			});
		}

		[Fact]
		public void Form1FillsThePhonesScreenAndStaysSoAfterTheSettingsAndTurningTwice()
		{
			using (var p = new Program())
			{
				string start = Layout(p);
				p.Do(() =>
				{
					var form1 = p.Get<CEnhancedForm>("__main_form1");
					// Form1 must cover exactly the primary screen's working area, and the centre
					// of each gradient button must lie inside its client area.
					Assert.Equal(Screen.PrimaryScreen.WorkingArea, form1.Bounds);
					foreach (var button in form1.Controls.OfType<fgButtons.fgButtons.fgGradientButtons>())
						Assert.True(form1.ClientRectangle.Contains(button.Left + button.Width / 2, button.Top + button.Height / 2), button.Text + button.Bounds);
					return "";
				});
				p.Run("__main_btn2_click");
				p.Do(() =>
				{
					foreach (Label label in p.Get<CEnhancedForm>("__main_form2").Controls.OfType<Label>())
						using (Graphics g = label.CreateGraphics())
							Assert.True(g.MeasureString(label.Text, label.Font).Width <= label.Width, label.Text + label.Bounds);
					return "";
				});
				p.Run("__main_btn11_click");
				// Leaving the settings form must give back the start layout, and so must two
				// orientation turns.
				Assert.Equal(start, Layout(p));
				p.Run("__main_btn1_click");
				p.Run("__main_btn1_click");
				Assert.Equal(start, Layout(p));
			}
		}

		[Fact]
		public void AboutShowsForm6()
		{
			using (var p = new Program())
			{
				p.Run("__main_btn13_click");
				Assert.Same(p.Get<CEnhancedForm>("__main_form6"), p.App.shownForm);
			}
		}

		[Fact]
		public void TheSoftKeyboardFollowsTheSmsTextsFocus()
		{
			using (var p = new Program())
			{
				var panel = p.Field<Microsoft.WindowsCE.Forms.InputPanel>("inputPanel");
				p.Run("__main_textbox3_gotfocus");
				Assert.True(panel.Enabled);
				p.Run("__main_textbox3_lostfocus");
				Assert.False(panel.Enabled);
			}
		}

		[Fact]
		public void AFailingSubAsksWhetherToContinue()
		{
			using (var p = new Program())
			{
				string asked = null;
				// ShowError runs on the UI thread while the answer clicks the dialog's accept
				// button. A false result means the program carries on.
				bool quit = p.Do(() => p.App.ShowError(new Exception("boom"), "__main_x"),
					f => { asked = Program.Text(f); f.AcceptButton.PerformClick(); });
				Assert.False(quit);
				Assert.Contains("An error occurred on sub __main_x.", asked);
				Assert.Contains("boom", asked);
				// The timer still runs after the error has been answered.
				Assert.True(p.Do(() => p.Get<Timer>("__main_timer2").Enabled));
			}
		}
	}
}
