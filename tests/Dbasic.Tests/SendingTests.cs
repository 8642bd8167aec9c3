/*
 * Sends messages end to end through a Gateway.exe process, which the program reaches as its HTTP
 * proxy, and checks the request lines the gateway writes to gateway-sent.txt. GatewayRun's static
 * constructor starts that process once for the whole run. Each test remembers the last line
 * written before it, so a test that expects nothing to be sent compares against that line. Fill
 * and Send type the account and the message on Form1 and press send. ReadCode reads the drawn
 * picture code, and the hard-key test presses keys through xdotool.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using Dbasic.EnhancedControls;
using Xunit;

namespace Dbasic.Tests
{
	// The gateway stand-in on a free port of 127.0.0.1, reached as the program's proxy, for the whole test run.
	public static class GatewayRun
	{
		public static readonly string SentFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gateway-sent.txt");

		static GatewayRun()
		{
			File.Delete(SentFile);
			// Port 0 lets the system pick a free port, which is read and then released so the
			// gateway can bind it.
			var free = new TcpListener(IPAddress.Loopback, 0);
			free.Start();
			int port = ((IPEndPoint)free.LocalEndpoint).Port;
			free.Stop();
			var gateway = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gateway.exe") + "\" " + port + " \"" + SentFile + "\"") { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
			// Blocks until the gateway writes its first line of output.
			gateway.StandardOutput.ReadLine();
			AppDomain.CurrentDomain.DomainUnload += (s, e) => gateway.Kill();
			// Set in this process's environment, so every program started afterwards in the run
			// goes through the gateway.
			Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" + port);
		}

		public static string LastSent()
		{
			// Null when nothing has been sent in this run.
			return File.Exists(SentFile) ? File.ReadAllLines(SentFile).LastOrDefault() : null;
		}
	}

	public class SendingTests
	{
		readonly string before;

		public SendingTests()
		{
			Program.ForgetSettings();
			// Kept so that a test can assert that no new request line was written.
			before = GatewayRun.LastSent();
		}

		// The account settings and a message of the given type, as a user types them on Form1.
		static void Fill(Program p, int type, string recipient, string text)
		{
			p.Do(() =>
			{
				p.Get<TextBox>("__main_textbox5").Text = "603000111";
				p.Get<TextBox>("__main_textbox7").Text = "jan";
				// The password holds &, + and =, which must reach the gateway percent-encoded.
				p.Get<TextBox>("__main_textbox8").Text = "he&slo+1=";
				p.Get<TextBox>("__main_textbox9").Text = "sluzba";
				p.Get<TextBox>("__main_textbox10").Text = "heslo2";
				p.Get<ComboBox>("__main_combobox2").SelectedIndex = type;
				if (type == 2) p.Get<TextBox>("__main_textbox12").Text = "Pepa";
				p.Get<TextBox>("__main_textbox2").Text = recipient;
				p.Get<TextBox>("__main_textbox3").Text = text;
				return "";
			});
		}

		static string Send(Program p, int type, string recipient, string text)
		{
			Fill(p, type, recipient, text);
			p.Run("__main_poslat_click");
			return p.Do(() => p.Get<TextBox>("__main_textbox4").Text);
		}

		static bool Bit(byte[] picture, int y, int x)
		{
			// The picture's byte 2 is the row stride and byte 3 the height, and the bits start at
			// byte 4, most significant bit first. For example, y = 1 and x = 9 with stride 2 reads
			// byte 4 + 2 + 1 = 7 with the mask 0x80 >> 1 = 0x40.
			return (picture[4 + y * picture[2] + x / 8] & (0x80 >> (x % 8))) != 0;
		}

		// The picture's digits, read back from the drawn bitmap against the gateway's own pictures of each digit.
		static string ReadCode(Bitmap drawn)
		{
			string code = "";
			// Four positions, each 16 pixels wide. The ten digit pictures are tried in order and
			// the first match is kept, so a position with no match adds nothing.
			for (int d = 0; d < 4; d++)
				for (int k = 0; k < 10; k++)
				{
					byte[] digit = Gateway.Gateway.Picture(k.ToString());
					bool same = true;
					for (int y = 0; y < digit[3] && same; y++)
						for (int x = 0; x < 16 && same; x++)
						{
							// Each set bit is a line from its pixel to the next one.
							bool black = drawn.GetPixel(d * 16 + x, y).ToArgb() == Color.Black.ToArgb();
							// A set bit needs a black pixel. A clear bit allows black only just
							// right of a set bit, where the line drawn from it ends.
							same = Bit(digit, y, x) ? black : !black || x > 0 && Bit(digit, y, x - 1);
						}
					if (same) { code += k; break; }
				}
			return code;
		}

		[Fact]
		public void AStandardSmsGoesWithTheAccountAndRaisesTheCounters()
		{
			using (var p = new Program())
			{
				Assert.Contains("přijata", Send(p, 0, "603222333", "Ahoj & 1+1=2"));
				// The line carries the account fields, cfm=0, the version and label11's text, then
				// the encoded recipient and text. Spaces become %20 and &, + and = are escaped.
				Assert.Equal("src=603000111&usr=jan&psw=he%26slo%2B1%3D&vus=&vpw=&cfm=0&ver=7.00.00&cli=" + p.Do(() => p.Get<Label>("__main_label11").Text) +
					"&dst=603222333&msg=Ahoj%20%26%201%2B1%3D2&typ=0", GatewayRun.LastSent());
				Assert.Equal("1/1", p.Do(() => p.Get<Label>("__main_label31").Text));
				Assert.Equal("1", Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\Basic4ppc\Setting").GetValue("counter2"));
			}
		}

		[Fact]
		public void TheFreeGatewayShowsThePictureAndTakesItsCodeWithTheCookie()
		{
			using (var p = new Program())
			{
				Send(p, 1, "603222333", "Volna brana");
				Assert.Same(p.Get<CEnhancedForm>("__main_form4"), p.App.shownForm);
				// Choosing the free gateway keeps a session cookie and shows the picture, and
				// nothing is sent until the code is given.
				Assert.Matches("^PHPSESSID=[a-z0-9]+$", p.Field<string>("var__main_session_id"));
				Assert.Equal(before, GatewayRun.LastSent());
				string code = p.Do(() => ReadCode((Bitmap)p.Get<CEnhancedImage>("__main_image1").Image));
				Assert.Equal(4, code.Length);
				p.Do(() => { p.Get<TextBox>("__main_textbox1").Text = code; return p.Run("__main_btn7_click"); });
				Assert.Contains("přijata", p.Do(() => p.Get<TextBox>("__main_textbox4").Text));
				Assert.Same(p.Get<CEnhancedForm>("__main_form1"), p.App.shownForm);
				// Type 1 on the form reaches the gateway as typ=3.
				Assert.EndsWith("&dst=603222333&msg=Volna%20brana&typ=3", GatewayRun.LastSent());
			}
		}

		[Fact]
		public void AWrongPictureCodeOrAnEmptyRecipientIsAnsweredByTheGateway()
		{
			using (var p = new Program())
			{
				Send(p, 1, "603222333", "Volna brana");
				p.Do(() => { p.Get<TextBox>("__main_textbox1").Text = "x"; return p.Run("__main_btn7_click"); });
				Assert.Contains("chybně", p.Do(() => p.Get<TextBox>("__main_textbox4").Text));
				// The gateway answers both the wrong code and the empty recipient, and neither
				// adds a request line.
				Assert.Contains("chybí číslo příjemce", Send(p, 0, "", "Ahoj"));
				Assert.Equal(before, GatewayRun.LastSent());
			}
		}

		[Fact]
		public void TheAprilSmsIsHandedToThePhone()
		{
			using (var p = new Program())
			{
				Assert.StartsWith("Aprilová zpráva na číslo 603222333 byla odeslána.", Send(p, 2, "603222333", "Apríl"));
				// This message goes out through the phone's SMS rather than the gateway, to a
				// fixed number and with a body of fixed form.
				var sms = Email.SMSMessage.Sent.Last();
				Assert.Equal("9002020", sms.Number);
				Assert.Equal("CODE 55500 Pepa;603222333;April", sms.Body);
			}
		}

		[Fact]
		public void TheTimedSmsGoesWithItsSendTime()
		{
			using (var p = new Program())
			{
				Assert.Contains("přijata", Send(p, 3, "603222333", "Pozdeji"));
				// The timed type uses the second account's name and password, puts the send time
				// in cfm, and sends typ=1.
				Assert.Contains("src=603000111&usr=sluzba&psw=heslo2&vus=&vpw=&cfm=" + p.Field<string>("var__main_casodes") + "&", GatewayRun.LastSent());
				Assert.EndsWith("&typ=1", GatewayRun.LastSent());
			}
		}

		// Presses keys on the X display, as the user does.
		static void Xdotool(string arguments)
		{
			Process.Start("xdotool", arguments).WaitForExit();
		}

		// What read gives once done holds of it, or after five seconds.
		static T Until<T>(Func<T> read, Func<T, bool> done)
		{
			T value = read();
			// At most 100 more reads, 50 ms apart, which is about five seconds. The last value is
			// returned even if done never held.
			for (int i = 0; i < 100 && !done(value); i++) { System.Threading.Thread.Sleep(50); value = read(); }
			return value;
		}

		[Fact]
		public void HardKeysMoveTheCursorAndEnterSendsTheTextAsTyped()
		{
			using (var p = new Program())
			{
				var text = p.Get<TextBox>("__main_textbox3");
				Fill(p, 0, "603444555", "");
				Point at = p.Do(() => text.PointToScreen(new Point(5, 5)));
				// Clicks 5 pixels inside the text box's corner to focus it, then types.
				Xdotool("mousemove " + at.X + " " + at.Y + " click 1 type Klavesa");
				Assert.Equal("Klavesa", Until(() => p.Do(() => text.Text), typed => typed == "Klavesa"));
				Xdotool("key Return");
				// Return in the text box sends the message, which is seen by waiting for a new
				// request line.
				Assert.EndsWith("&dst=603444555&msg=Klavesa&typ=0", Until(GatewayRun.LastSent, sent => sent != before));
				Xdotool("key Left");
				// The caret stands at 7 after the typed text. Left moves it to 6, Right moves it
				// back to 7, and typing there adds to the end.
				Assert.Equal(6, Until(() => p.Do(() => text.SelectionStart), caret => caret != 7));
				Xdotool("key Right");
				Assert.Equal(7, Until(() => p.Do(() => text.SelectionStart), caret => caret != 6));
				Xdotool("type X");
				Assert.Equal("KlavesaX", Until(() => p.Do(() => text.Text), typed => typed.Contains("X")));
			}
		}

		[Fact]
		public void DiacriticsAreTakenOffTheText()
		{
			using (var p = new Program())
			{
				p.Do(() => { p.Get<TextBox>("__main_textbox3").Text = "Žluťoučký kůň úpěl ďábelské ódy, ŘÍŠE ČÁPŮ ŇÉŤÓÚÝĎĚ"; return p.Run("__main_diakr"); });
				Assert.Equal("Zlutoucky kun upel dabelske ody, RISE CAPU NETOUYDE", p.Field<string>("var__main_smstxt"));
			}
		}

		[Fact]
		public void ClosingForm1RunsTheDataSwitchWithoutAnError()
		{
			using (var p = new Program())
			{
				string error = null;
				p.Run("__main_form1_close", f => { error = Program.Text(f); f.Close(); });
				Assert.Null(error);
				Assert.False(File.Exists(Path.Combine(p.App.b4pdir, "switcher.exe")));
				// After the close, the program folder is expected to hold switcher.dll but no
				// switcher.exe.
				Assert.True(File.Exists(Path.Combine(p.App.b4pdir, "switcher.dll")));
			}
		}
	}
}
