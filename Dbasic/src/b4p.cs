/*
 * Runs a phone SMS-sending program. initialize builds five forms, their controls and a
 * name-to-delegate table of event subs. _globals then resets the shared variables, and
 * __main_app_start loads settings from the registry, lays out gradient buttons for the detected
 * screen orientation and checks the stored activation code before the constructor starts the form
 * message loop. Sending goes through __main_poslat_click, which either sends a device SMS directly
 * or POSTs a form-encoded request and reads a binary reply; the reply is either a bitmap code
 * drawn on form4 or a status text. __main_btn7_click then posts the code the user typed, with the
 * session cookie taken from the first reply. Almost all state lives in instance fields shared by
 * the event subs; numbers are kept as strings parsed with the en-US culture, and each library
 * object is registered by name in htControls and CEnhancedObject.htShemotAzamim when it is
 * created.
 */
using System;
using Dbasic.EnhancedControls;
using System.Collections;
using System.Windows.Forms;
using System.IO;
using System.Threading;
using System.Reflection;
using System.Drawing;
using System.Text;
using Microsoft.WindowsCE.Forms;

namespace Dbasic
{
	/// <summary>
	/// Holds every form, control, library object and event sub of the program; one instance is
	/// built by Main and lives for the whole run.
	/// </summary>
	public class b4p
	{
		/// <summary>
		/// ShowError closes this form when the user declines to continue, and CloseProgram skips it
		/// when closing the other forms; __main_poslat_click also passes it to ImageLib.Drawer.
		/// </summary>
		public Dbasic.EnhancedControls.CEnhancedForm mainForm;
		/// <summary>
		/// The constructor enters Application.Run on this form only when it is non-null after
		/// start-up; CloseProgram sets it back to null.
		/// </summary>
		public Dbasic.EnhancedControls.CEnhancedForm shownForm;
		public Color transColor = Color.Violet;
		public SolidBrush foreBrush = new SolidBrush(Color.Violet);
		/// <summary>
		/// Helper created first in the constructor; it owns htShemotAzamim, the reverse map from
		/// object to name, and the MetapelEruim handler that every runtime-created control's event
		/// is wired to.
		/// </summary>
		public Dbasic.EnhancedControls.CEnhancedObject CEnhancedObject;
		/// <summary>
		/// All number parsing and formatting passes this culture, so "." stays the decimal
		/// separator and digits stay Western whatever the device locale is.
		/// </summary>
		public static System.Globalization.CultureInfo cul = new System.Globalization.CultureInfo("en-US", false);
		/// <summary>
		/// scaleX/scaleY and fixX/fixY are multipliers for design coordinates: layout code
		/// multiplies design units by fixX/fixY, and the orientation test in __main_app_start
		/// divides the screen size by them.
		/// </summary>
		public static double scaleX = 1;
		public static double scaleY = 1;
		public static double fixX = 1;
		public static double fixY = 1;
		/// <summary>
		/// Set to true by the constructor before initialize runs.
		/// </summary>
		public static bool autoScale = false;
		/// <summary>
		/// Filled by initialize with one delegate per sub, keyed by the sub's name, so code
		/// elsewhere can invoke subs by their string name.
		/// </summary>
		public System.Collections.Hashtable htSubs = new System.Collections.Hashtable();
		/// <summary>
		/// Maps every control and library object to its name; CloseProgram walks it to close forms,
		/// stop timers and dispose everything.
		/// </summary>
		public CHtControls htControls = new CHtControls();
		/// <summary>
		/// caseNotCompare, caseCompare and numbersCompare are declared here but never assigned
		/// anywhere in this class.
		/// </summary>
		public System.Collections.CaseInsensitiveComparer caseNotCompare;
		public System.Collections.Comparer caseCompare;
		public CCompareNumbers numbersCompare;
		/// <summary>
		/// Once true, ShowError returns immediately without a dialog; both ShowError (on "No") and
		/// CloseProgram set it.
		/// </summary>
		public bool quitFlag;
		public System.Text.ASCIIEncoding ae = new System.Text.ASCIIEncoding();
		/// <summary>
		/// Sub delegates return string because every sub returns "" as its result; del0 has no
		/// arguments, and del2 fits the combo box selection handler's index and value.
		/// </summary>
		public delegate string del0();
		public delegate string del1(string a);
		public delegate string del2(string a, string b);
		public delegate string del3(string a, string b, string c);
		public string sender = "";
		/// <summary>
		/// Values must implement IStream, because CloseProgram casts each one and calls Close.
		/// </summary>
		public System.Collections.Hashtable htStreams = new System.Collections.Hashtable();
		private System.Random rnd = new System.Random();
		/// <summary>
		/// The soft input panel; the focus subs of the text boxes turn it on and off.
		/// </summary>
		private Microsoft.WindowsCE.Forms.InputPanel inputPanel = new Microsoft.WindowsCE.Forms.InputPanel();
		/// <summary>
		/// The var__main_* strings hold program variables; numeric ones are stored as text and
		/// parsed with cul wherever they are used, and an empty string is read as 0.
		/// </summary>
		private string var__main_counter2 = "";

		private string var__main_x = "";

		private string var__main_a = "";

		private string var__main_x2 = "";

		private string var__main_name = "";

		private string var__main_orientation = "";

		private string var__main_casodes = "";

		private string var__main_smstxt = "";

		private string var__main_counter1 = "";

		private string var__main_x3 = "";

		private string var__main_x1 = "";

		private string var__main_key = "";

		private string var__main_retezec = "";

		private string var__main_session_id = "";

		/// <summary>
		/// Helper for substring, shell, bitmap and type-conversion calls used throughout the subs.
		/// </summary>
		private Other Other;

		/// <summary>
		/// Entry point; the whole run, including the message loop, happens inside the b4p
		/// constructor.
		/// </summary>
		private static void Main(string[] args)
		{
			new b4p(args);
		}

		/// <summary>
		/// Attaches a runtime event to a named control: IEnhancedControl instances handle it
		/// themselves, and any other object is handed to CEnhancedObject with its name.
		/// </summary>
		private void AddRuntimeEvent(string name, string eventName, string subName)
		{
			if (htControls[name] is IEnhancedControl)
			{
				((IEnhancedControl)htControls[name]).AddRunTimeEvent(eventName, subName);
				return;
			}
			CEnhancedObject.AddRunTimeEvent(htControls[name], name, eventName, subName);
		}

		/// <summary>
		/// Left-sided loose equality: an empty left side equals "0", so an unset variable counts as
		/// zero. Example: ("", "0") is true, but ("0", "") falls through to exact comparison and is
		/// false.
		/// </summary>
		public bool LCompareEqual(string lSide, string rSide)
		{
			if ((lSide == "" && rSide == "0"))
			{
				return true;
			}
			return lSide == rSide;
		}

		/// <summary>
		/// Symmetric loose equality: "" and "0" match each other in either order; all other pairs
		/// need exact string equality.
		/// </summary>
		public bool CompareEqual(string lSide, string rSide)
		{
			if ((lSide == "" && rSide == "0") || (lSide == "0" && rSide == ""))
			{
				return true;
			}
			return lSide == rSide;
		}

		/// <summary>
		/// Mirror of LCompareEqual: only "0" on the left matches "" on the right.
		/// </summary>
		public bool RCompareEqual(string lSide, string rSide)
		{
			if ((lSide == "0" && rSide == ""))
			{
				return true;
			}
			return lSide == rSide;
		}

		/// <summary>
		/// Shows the error of a sub and asks whether to continue. It returns true when the program
		/// is quitting, either already or because the user chose No, and false when execution
		/// should go on.
		/// </summary>
		public bool ShowError(System.Exception ex, string subName)
		{

			// Resets the cursor first, because the failing sub may have left the wait cursor set
			// before its network call.
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
			if (quitFlag)
			{
				return true;
			}
			// Running timers are stopped while the modal dialog is open so their ticks cannot
			// raise more dialogs; only the timers stopped here are restarted afterwards, so timers
			// that were already off stay off.
			ArrayList tdRunningDisabled = new ArrayList();
			foreach (DictionaryEntry de in htControls)
			{
				object thisControl = de.Value;
				if (thisControl is System.Windows.Forms.Timer)
				{
					if (((System.Windows.Forms.Timer)(thisControl)).Enabled)
					{
						((System.Windows.Forms.Timer)(thisControl)).Enabled = false;
						tdRunningDisabled.Add(thisControl);
					}
				}
			}
			// No stops the program: quitFlag makes later ShowError calls silent, and closing
			// mainForm, when set, ends the run.
			if (MessageBox.Show(("An error occurred on sub " + subName + ".\r\n\r\n" + ex.Message + "\r\nContinue?"), "Basic4ppc", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) == DialogResult.No)
			{
				quitFlag = true;
				if (mainForm != null)
				{
					mainForm.Close();
				}
				return true;
			}
			else
			{
				// Continue restarts exactly the timers collected above.
				foreach (System.Windows.Forms.Timer timer in tdRunningDisabled)
				{
					timer.Enabled = true;
				}
				return false;
			}
		}

		/// <summary>
		/// Tears down the run: streams are closed, forms other than mainForm are closed, timers are
		/// stopped, then every IDisposable entry is disposed and both tables are cleared.
		/// </summary>
		public void CloseProgram()
		{
			quitFlag = true;
			shownForm = null;

			// The reverse name map is emptied first, so no name lookup can reach the objects about
			// to be disposed.
			if (CEnhancedObject.htShemotAzamim != null)
			{
				CEnhancedObject.htShemotAzamim.Clear();
			}
			// Every stream is closed before the map is cleared; a stream whose Close throws stops
			// CloseProgram here, because this loop has no try.
			foreach (DictionaryEntry kv in htStreams)
			{
				((IStream)(kv.Value)).Close();
			}
			htStreams.Clear();
			foreach (DictionaryEntry p in htControls)
			{
				object thisControl = p.Value;
				// mainForm is left open here, so closing the program does not close the form that
				// owns the message loop.
				if ((thisControl is Dbasic.EnhancedControls.CEnhancedForm) && (thisControl != (object)mainForm))
				{
					((Dbasic.EnhancedControls.CEnhancedForm)(thisControl)).Close();
				}
				else if (thisControl is System.Windows.Forms.Timer)
				{
					((System.Windows.Forms.Timer)(thisControl)).Enabled = false;
				}
				// Dispose failures are swallowed so that one bad object cannot stop the others
				// from being disposed.
				try
				{
					if ((thisControl != null && thisControl is IDisposable))
					{
						((IDisposable)(thisControl)).Dispose();
                    }
                }
				catch
				{
                }
            }

			htControls.Clear();
			// Forces a collection once all references in both tables are gone.
			GC.Collect();
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;

		}

		/// <summary>
		/// Builds and runs the program: helpers, formats and the program directory are set up, then
		/// initialize, _globals and __main_app_start run in that order, and finally the message
		/// loop runs. Any exception during this sequence ends in a single load-error box.
		/// </summary>
		public b4p(string[] args)
		{
			try 
			{ 
				CEnhancedObject = new Dbasic.EnhancedControls.CEnhancedObject(this);
				Other = new Dbasic.Other(this);
				dateFormat = "MM/dd/yyyy";
				timeFormat = "HH:mm";

				// Records the UI thread so other code can compare against it.
				tdRunning = System.Threading.Thread.CurrentThread;
				// CodeBase is a URI-like string, so its directory part may still carry a "file:"
				// prefix that must be stripped before the path is used for files.
				b4pdir = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase);
				cPPC = "true";
				// "file:/" loses five characters and keeps its slash, so the remaining path stays
				// rooted; "file:\" loses six, the whole prefix.
				if (b4pdir.StartsWith("file:\\") || b4pdir.StartsWith("file:/")) 
				{ 
					b4pdir = b4pdir.Remove(0, b4pdir.StartsWith("file:/") ? 5 : 6); 
					// cPPC becomes "false" only when a file prefix was found and the platform is
					// not Windows CE; in every other case it stays "true".
					if (System.Environment.OSVersion.Platform != PlatformID.WinCE) cPPC = "false"; 
				}
				this.var__main_args = args;

				autoScale = true;
				// initialize must run first because _globals and __main_app_start use the controls
				// it creates and the subs table it fills.
				initialize();

				_globals();

				// App_Start may set shownForm by showing a form; if nothing is shown the
				// constructor returns and the process ends.
				__main_app_start();

				if ((shownForm != null))
				{
					System.Windows.Forms.Application.Run(shownForm); 
				}
			}
			catch (System.Exception err)
			{
				System.Windows.Forms.MessageBox.Show("Error loading program.\n" + err.Message, "Basic4ppc", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
			}
}

/// <summary>
/// Gives every program-level variable its start value; it runs once, after initialize and before
/// __main_app_start.
/// </summary>
private string _globals()
{
// Registry subkey path used for every setting and counter read or written by the subs.
var__main_key = "Software\\Basic4ppc\\Setting";
var__main_buffer = new byte[0];
// binar gets five zero bytes, but __main_btn14_click fills only the first three before storing it;
// binar2 is replaced by the registry value in __main_app_start and __main_srvc1.
var__main_binar = new byte[5];
var__main_binar2 = new byte[5];
var__main_session_id = "";
// Six slots, but __main_app_start replaces this array with the device info result before use.
var__main_xinfo = new string[6];
var__main_data = new string[0];
var__main_retezec = "";
var__main_name = "";
var__main_casodes = "";
var__main_x1 = "";
var__main_x2 = "";
var__main_x3 = "";
var__main_x = "";
var__main_a = "";
var__main_orientation = "";
var__main_smstxt = "";
// Counters start as "0" so that increments work even before the registry values are read.
var__main_counter1 = "0";
var__main_counter2 = "0";
 
return "";
}
/// <summary>
/// UI thread captured by the constructor.
/// </summary>
public Thread tdRunning;
/// <summary>
/// Program directory without any "file:" prefix; __main_form1_close builds helper file paths from
/// it.
/// </summary>
public string b4pdir;
public System.Exception lastError;
/// <summary>
/// Static "true"/"false" flag set once by the constructor.
/// </summary>
public static string cPPC;
/// <summary>
/// Filled by the error-resume paths with the variable values at failure time; nothing shown reads
/// it back.
/// </summary>
private string[] localVars;
/// <summary>
/// Used by ToString in the combo box handler; that handler rewrites it to a dotted day-month-year
/// pattern, and the change persists for the rest of the run.
/// </summary>
public string dateFormat;
public string timeFormat;
private string[] var__main_args;
/// <summary>
/// Form and control fields created by initialize; their layout is changed later by __main_app_start
/// and __main_btn1_click.
/// </summary>
Dbasic.EnhancedControls.CEnhancedForm __main_form2;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox14;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox13;
Dbasic.EnhancedControls.CEnhancedLabel __main_label29;
Dbasic.EnhancedControls.CEnhancedLabel __main_label28;
Dbasic.EnhancedControls.CEnhancedLabel __main_label27;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox10;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox9;
Dbasic.EnhancedControls.CEnhancedLabel __main_label17;
Dbasic.EnhancedControls.CEnhancedLabel __main_label16;
Dbasic.EnhancedControls.CEnhancedLabel __main_label15;
Dbasic.EnhancedControls.CEnhancedLabel __main_label10;
Dbasic.EnhancedControls.CEnhancedCombo __main_combobox1;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox8;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox7;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox6;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox5;
Dbasic.EnhancedControls.CEnhancedLabel __main_label8;
Dbasic.EnhancedControls.CEnhancedLabel __main_label7;
Dbasic.EnhancedControls.CEnhancedLabel __main_label6;
Dbasic.EnhancedControls.CEnhancedLabel __main_label5;
Dbasic.EnhancedControls.CEnhancedLabel __main_label4;
Dbasic.EnhancedControls.CEnhancedForm __main_form4;
Dbasic.EnhancedControls.CEnhancedLabel __main_label18;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox1;
Dbasic.EnhancedControls.CEnhancedImage __main_image1;
Dbasic.EnhancedControls.CEnhancedForm __main_form5;
Dbasic.EnhancedControls.CEnhancedLabel __main_label13;
Dbasic.EnhancedControls.CEnhancedLabel __main_label12;
Dbasic.EnhancedControls.CEnhancedLabel __main_label25;
Dbasic.EnhancedControls.CEnhancedLabel __main_label24;
Dbasic.EnhancedControls.CEnhancedLabel __main_label23;
Dbasic.EnhancedControls.CEnhancedLabel __main_label22;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox11;
Dbasic.EnhancedControls.CEnhancedLabel __main_label21;
Dbasic.EnhancedControls.CEnhancedLabel __main_label20;
Dbasic.EnhancedControls.CEnhancedLabel __main_label19;
Dbasic.EnhancedControls.CEnhancedForm __main_form1;
Dbasic.EnhancedControls.CEnhancedButton __main_button1;
Dbasic.EnhancedControls.CEnhancedLabel __main_label31;
Dbasic.EnhancedControls.CEnhancedLabel __main_label30;
Dbasic.EnhancedControls.CEnhancedLabel __main_label14;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox12;
Dbasic.EnhancedControls.CEnhancedTimer __main_timer2;
Dbasic.EnhancedControls.CEnhancedCombo __main_combobox2;
Dbasic.EnhancedControls.CEnhancedTimer __main_timer1;
Dbasic.EnhancedControls.CEnhancedLabel __main_label9;
Dbasic.EnhancedControls.CEnhancedLabel __main_label1;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox4;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox3;
Dbasic.EnhancedControls.CEnhancedLabel __main_label3;
Dbasic.EnhancedControls.CEnhancedTextBox __main_textbox2;
Dbasic.EnhancedControls.CEnhancedLabel __main_label2;
Dbasic.EnhancedControls.CEnhancedForm __main_form6;
Dbasic.EnhancedControls.CEnhancedLabel __main_label11;
Dbasic.EnhancedControls.CEnhancedLabel __main_label26;
/// <summary>
/// Library objects; each one is created lazily by the sub that first needs it and registered under
/// its field name in htControls.
/// </summary>
BinaryFile.BinaryFile __main_writer;
FormLib.FormLib __main_flb;
Registry.Registry __main_reg;
ImageLib.Bitmap __main_bitmap;
Bitwise.Bitwise __main_bit;
ImageLib.Rectangle __main_rect1;
HTTP.WebResponse __main_response;
Email.Contact __main_contact;
ImageLib.Drawer __main_drawer;
BinaryFile.BinaryFile __main_stream;
Email.PimCollection __main_contactscollection;
HTTP.WebRequest __main_request;
Regex.Match __main_match;
BinaryFile.BinaryFile __main_bin;
ImageLib.Pen __main_pen1;
Regex.Regex __main_regex;
ImageLib.Brush __main_brush1;
ChooseContactDialog.ChooseContactDialog __main_choosedialog;
telnoNix.telnoNix.GetDevice __main_getdevice;
Registry.Registry __main_sfh;
Email.SMSMessage __main_sms;
fgButtons.fgButtons.fgGradientButtons __main_poslat;
fgButtons.fgButtons.fgGradientButtons __main_btn5;
fgButtons.fgButtons.fgGradientButtons __main_btn4;
fgButtons.fgButtons.fgGradientButtons __main_btn2;
fgButtons.fgButtons.fgGradientButtons __main_btn3;
fgButtons.fgButtons.fgGradientButtons __main_btn11;
fgButtons.fgButtons.fgGradientButtons __main_btn12;
fgButtons.fgButtons.fgGradientButtons __main_btn13;
fgButtons.fgButtons.fgGradientButtons __main_btn7;
fgButtons.fgButtons.fgGradientButtons __main_btn14;
fgButtons.fgButtons.fgGradientButtons __main_btn15;
fgButtons.fgButtons.fgGradientButtons __main_btn16;
FormLib.FormLib __main_frmmain;
fgControls.fgControls.fgChangeToVGA __main_chtovga;
fgControls.fgControls.fgScreenOrientation __main_screen;
Hardware __main_hardware;
fgButtons.fgButtons.fgGradientButtons __main_btn1;
fgButtons.fgButtons.fgGradientButtons __main_btn6;
fgControls.fgControls.fgChangeToQVGA __main_chtoqvga;
HardKeys __main_hk;
/// <summary>
/// Object-typed so the same field can be reassigned to arrays of different lengths; every use casts
/// it back to byte[] or string[].
/// </summary>
private object var__main_buffer;

private object var__main_binar;

private object var__main_binar2;

private object var__main_xinfo;

private object var__main_data;
 
 			/// <summary>
 			/// Error-resume flags: a value of 1 tells the re-entered sub that it was called from
 			/// its own catch block.
 			/// </summary>
 			private int err__main_btn5_click;
 			private int err__main_btn14_click;
 			private int err__main_app_start;
 

 
 		/// <summary>
 		/// Sends the current message in one of four modes chosen by combobox2: modes 0, 1 and 3
 		/// POST a form-encoded body to the web gateway, and mode 2 sends a device SMS instead. The
 		/// reply's first byte decides whether a bitmap code is drawn on form4 for the user to copy,
 		/// or the reply text is shown in textbox4 and both send counters are incremented.
 		/// </summary>
 		private string __main_poslat_click()
{
string bits = "";
string rowCount = "";
string readCount = "";
string rowBytes = "";
string index = "";
string row = "";
string bitFormat = "";
string bit = "";
double lastIndex;
double indexCounter;
double lastRow;
double rowCounter;
double lastColumn;
double columnCounter;
double lastBit;
double bitCounter;
try {

// Brings the main form forward first, so that the reply or error shows over it.
__main_form1.show();
// Copies the message text into var__main_smstxt with diacritics replaced; every branch below sends
// var__main_smstxt, not the text box itself.
__main_diakr();
// bool.Parse of "true" always picks the wait cursor; the matching "false" lines further down pick
// the default cursor. DoEvents and the short sleep let pending messages run before the blocking
// network work starts.
System.Windows.Forms.Cursor.Current = bool.Parse("true".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;
System.Windows.Forms.Application.DoEvents();
System.Threading.Thread.Sleep(100);
var bSwitchFound = false;
// SelectedIndex becomes the case key, so "0" to "3" follow the order of the four items added to
// combobox2 in initialize; an index of -1 matches no case and leaves var__main_name as it was.
var SwitchVar = __main_combobox2.SelectedIndex.ToString(cul);
// A Select Case emulation: at most one branch runs, and an empty key is retried once as "0".
do {
if(SwitchVar == "0")
{
// Mode 0 body: own number, first account user and password, third account user and password, the
// delivery-report index from combobox1, the client label text and the recipient, each escaped with
// EscapeDataString so that "&" or "=" inside a field cannot split the body.
var__main_name = "src=" + System.Uri.EscapeDataString(__main_textbox5.Text) + "&usr=" + System.Uri.EscapeDataString(__main_textbox7.Text) + "&psw=" + System.Uri.EscapeDataString(__main_textbox8.Text) + "&vus=" + System.Uri.EscapeDataString(__main_textbox13.Text) + "&vpw=" + System.Uri.EscapeDataString(__main_textbox14.Text) + "&cfm=" + __main_combobox1.SelectedIndex.ToString(cul) + "&ver=7.00.00&cli=" + System.Uri.EscapeDataString(__main_label11.Text) + "&dst=" + System.Uri.EscapeDataString(__main_textbox2.Text) + "&msg=" + System.Uri.EscapeDataString(var__main_smstxt) + "&typ=0";
bSwitchFound = true;
}
else if(SwitchVar == "1")
{
// Mode 1 sends only sender, client label, recipient and message, with no account credentials.
var__main_name = "src=" + System.Uri.EscapeDataString(__main_textbox5.Text) + "&ver=7.00.00&cli=" + System.Uri.EscapeDataString(__main_label11.Text) + "&dst=" + System.Uri.EscapeDataString(__main_textbox2.Text) + "&msg=" + System.Uri.EscapeDataString(var__main_smstxt) + "&typ=3";
bSwitchFound = true;
}
else if(SwitchVar == "2")
{


{
// The same creation block recurs for every library object: the old instance is dropped from the
// reverse name map, the new one replaces it in htControls under the same name and is mapped back
// to that name, so both tables hold only the current instance.
if(htControls["__main_sms"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_sms"]);
// The SMS text joins textbox12, the recipient and the cleaned message with ";" after a fixed
// prefix, and it goes to a fixed number, not to the recipient.
__main_sms = new Email.SMSMessage("9002020", "CODE 55500 " + __main_textbox12.Text + ";" + __main_textbox2.Text + ";" + var__main_smstxt);
htControls["__main_sms"] = __main_sms;
CEnhancedObject.htShemotAzamim[__main_sms] = "__main_sms";

}
// Mode 2 stops after the device send: no HTTP request is made, the counters are not incremented
// and combobox2 is not reset.
__main_sms.Send();
__main_textbox4.Text = "Aprilová zpráva na číslo " + __main_textbox2.Text + " byla odeslána. Cena zprávy je 20,- Kč.";
return "";
}
else if(SwitchVar == "3")
{
// Rebuilds the send time from textbox12, whose text the combo box handler writes as
// day.month.year, three spaces, hours:minutes. Offsets 6–9 give the year, 3–4 the month, 0–1 the
// day, 13–14 the hours and 16–17 the minutes, followed by "00", giving a 14-digit year-first
// stamp. Reading it here picks up any edit the user made to the box.
var__main_casodes = Other.SubString(__main_textbox12.Text, 6, 4) + Other.SubString(__main_textbox12.Text, 3, 2) + Other.SubString(__main_textbox12.Text, 0, 2) + Other.SubString(__main_textbox12.Text, 13, 2) + Other.SubString(__main_textbox12.Text, 16, 2) + "00";
// Mode 3 uses the second account's credentials and passes the send-time stamp in the cfm field
// where mode 0 passes the report index.
var__main_name = "src=" + System.Uri.EscapeDataString(__main_textbox5.Text) + "&usr=" + System.Uri.EscapeDataString(__main_textbox9.Text) + "&psw=" + System.Uri.EscapeDataString(__main_textbox10.Text) + "&vus=" + System.Uri.EscapeDataString(__main_textbox13.Text) + "&vpw=" + System.Uri.EscapeDataString(__main_textbox14.Text) + "&cfm=" + System.Uri.EscapeDataString(var__main_casodes) + "&ver=7.00.00&cli=" + System.Uri.EscapeDataString(__main_label11.Text) + "&dst=" + System.Uri.EscapeDataString(__main_textbox2.Text) + "&msg=" + System.Uri.EscapeDataString(var__main_smstxt) + "&typ=1";
__main_textbox12.Visible = false;
bSwitchFound = true;
}
// A matched branch leaves the loop; an unmatched non-empty key also leaves it, through the final
// break.
if (bSwitchFound) break;
if (SwitchVar == "") { SwitchVar = "0"; continue;}
break;
} while(true);


{
if(htControls["__main_request"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_request"]);
// A fresh request object is built for every send, so no state from an earlier send carries over.
__main_request = new HTTP.WebRequest("https://sms-gateway.example/gateway/main.php");
htControls["__main_request"] = __main_request;
CEnhancedObject.htShemotAzamim[__main_request] = "__main_request";

}
// The gateway waits up to 90000 ms, that is 90 seconds; the body is form-encoded text, matching
// how var__main_name was assembled.
__main_request.Method = "POST";
__main_request.TimeOut = 90000;
__main_request.ContentType = "application/x-www-form-urlencoded";

{
if(htControls["__main_stream"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_stream"]);
// The request body is written through a BinaryFile wrapper around the request stream.
__main_stream = new BinaryFile.BinaryFile(__main_request.GetStream(), true);
htControls["__main_stream"] = __main_stream;
CEnhancedObject.htShemotAzamim[__main_stream] = "__main_stream";

}
// StringToBytes converts the assembled body before writing; the stream is not closed here before
// GetResponse is called.
__main_stream.WriteBytes(__main_stream.StringToBytes(var__main_name));
System.Windows.Forms.Cursor.Current = bool.Parse("false".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;
System.Windows.Forms.Cursor.Current = bool.Parse("true".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;
System.Windows.Forms.Application.DoEvents();

{
if(htControls["__main_response"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_response"]);
__main_response = new HTTP.WebResponse();
htControls["__main_response"] = __main_response;
CEnhancedObject.htShemotAzamim[__main_response] = "__main_response";

}
// GetResponse is the blocking network step; a timeout or HTTP failure lands in the catch and goes
// to ShowError.
__main_response.Value = __main_request.GetResponse();
System.Windows.Forms.Cursor.Current = bool.Parse("false".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;

{
if(htControls["__main_regex"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_regex"]);
// Captures the session cookie from the response headers. "." accepts any one character after "=",
// then letters and digits; for example, a header holding "PHPSESSID=abc123; path=/" yields
// "PHPSESSID=abc123".
__main_regex = new Regex.Regex("PHPSESSID=.[a-zA-Z0-9]+");
htControls["__main_regex"] = __main_regex;
CEnhancedObject.htShemotAzamim[__main_regex] = "__main_regex";

}

{
if(htControls["__main_match"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_match"]);
__main_match = new Regex.Match();
htControls["__main_match"] = __main_match;
CEnhancedObject.htShemotAzamim[__main_match] = "__main_match";

}
// Regex.Match is applied to the raw header string; __main_btn7_click sends the matched text back
// as its Cookie header.
__main_match.Value = __main_regex.Match(__main_response.Headers);
// If nothing matches, var__main_session_id takes whatever Match.String returns for a failed match.
var__main_session_id = __main_match.String;

{
if(htControls["__main_bin"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_bin"]);
// The reply body is read through another BinaryFile wrapper, this time around the response stream.
__main_bin = new BinaryFile.BinaryFile(__main_response.GetStream(), true);
htControls["__main_bin"] = __main_bin;
CEnhancedObject.htShemotAzamim[__main_bin] = "__main_bin";

}

{
if(htControls["__main_bit"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_bit"]);
__main_bit = new Bitwise.Bitwise();
htControls["__main_bit"] = __main_bit;
CEnhancedObject.htShemotAzamim[__main_bit] = "__main_bit";

}
// A fresh 1024-byte buffer is used each time, so bytes from an earlier reply cannot leak into the
// parse.
var__main_buffer = new byte[1024];
// Only one ReadBytes call is made; its return value, the number of bytes read, is kept as text for
// the text-reply branch.
readCount = __main_bin.ReadBytes((byte[])var__main_buffer, 1024).ToString(cul);
index = "0";
// Appends every byte of the buffer as decimal text to var__main_retezec, which is never cleared
// here, so it accumulates across sends.
lastIndex = ((System.Array)(var__main_buffer)).GetLength(0) - 1;
for (indexCounter = double.Parse(index, cul); indexCounter <= lastIndex ; indexCounter ++)
{
var__main_retezec = var__main_retezec + " " + ((byte[])var__main_buffer)[(int) ((index == "")?0:double.Parse(index, cul))].ToString(cul);
index = (indexCounter + 1).ToString(cul);
}
// Reply header: byte 0 is the type, byte 2 is the number of bytes per bitmap row, byte 3 is the
// row count, and data starts at offset 4.
rowBytes = ((byte[])var__main_buffer)[2].ToString(cul);
rowCount = ((byte[])var__main_buffer)[3].ToString(cul);
// Type 0 means a bitmap code; any other value means a status text. Byte-to-string conversion never
// yields "", so this acts as plain equality with "0".
if(LCompareEqual(((byte[])var__main_buffer)[0].ToString(cul), "0")) {

// Shows the code-entry form; the picture is drawn into its image control below.
__main_form4.show();

{
if(htControls["__main_bitmap"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_bitmap"]);
// The bitmap takes the image control's size divided by the fix factors, which converts the scaled
// control size back to design units.
__main_bitmap = new ImageLib.Bitmap((int)(__main_image1.Width / fixX), (int)(__main_image1.Height / fixY));
htControls["__main_bitmap"] = __main_bitmap;
CEnhancedObject.htShemotAzamim[__main_bitmap] = "__main_bitmap";

}
// The image control is pointed at the bitmap before drawing; the drawing happens later on
// __main_bitmap, and Refresh is called over the drawn area at the end.
__main_image1.MyBitmap = Other.GetBitmapFromString(__main_bitmap.Value);

{
if(htControls["__main_drawer"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_drawer"]);
// The drawer paints onto the bitmap's Image, and mainForm is passed as its owner argument.
__main_drawer = new ImageLib.Drawer((System.Drawing.Image)(__main_bitmap.Value), (object)mainForm);
htControls["__main_drawer"] = __main_drawer;
CEnhancedObject.htShemotAzamim[__main_drawer] = "__main_drawer";

}

{
if(htControls["__main_pen1"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_pen1"]);
__main_pen1 = new ImageLib.Pen(System.Drawing.Color.FromArgb(-16777216));
htControls["__main_pen1"] = __main_pen1;
CEnhancedObject.htShemotAzamim[__main_pen1] = "__main_pen1";

}

{
if(htControls["__main_brush1"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_brush1"]);
__main_brush1 = new ImageLib.Brush(System.Drawing.Color.FromArgb(-10496));
htControls["__main_brush1"] = __main_brush1;
CEnhancedObject.htShemotAzamim[__main_brush1] = "__main_brush1";

}

{
if(htControls["__main_rect1"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_rect1"]);
// A rectangle covering the whole bitmap; it is filled first so that pixels left clear by the data
// show the brush colour.
__main_rect1 = new ImageLib.Rectangle(0, 0, (int)(__main_bitmap.Width), (int)(__main_bitmap.Height));
htControls["__main_rect1"] = __main_rect1;
CEnhancedObject.htShemotAzamim[__main_rect1] = "__main_rect1";

}
// Background fill before any pixel is drawn.
__main_drawer.FillRectangle(__main_brush1.Value, __main_rect1.Value);
row = "0";
// Loops run from 0 to count−1, so a row count of 0 gives lastRow −1 and draws nothing.
lastRow = ((rowCount == "")?0:double.Parse(rowCount, cul)) - 1;
for (rowCounter = double.Parse(row, cul); rowCounter <= lastRow ; rowCounter ++)
{
var__main_x = "0";
lastColumn = ((rowBytes == "")?0:double.Parse(rowBytes, cul)) - 1;
for (columnCounter = double.Parse(var__main_x, cul); columnCounter <= lastColumn ; columnCounter ++)
{
// "d8" lowercased still starts with 'd', so only the integer branch below ever runs; it pads to
// eight digits.
var SwitchKey = "d8".ToLower(cul);
bitFormat = SwitchKey;
// Reads data byte row*rowBytes+4+x and turns it into eight "0"/"1" characters. DecToBin's digits
// are parsed as a number and re-formatted with "d8" to restore leading zeros; for example, with
// rowBytes 25, row 2 and x 3 the index is 57, and a byte of 5 gives "101", which becomes
// "00000101", assuming DecToBin yields the usual most-significant-first digits.
bits = 
 SwitchKey[0]=='d' ? ((int)double.Parse( __main_bit.DecToBin((int)(((byte[])var__main_buffer)[(int) (((row == "")?0:double.Parse(row, cul)) * ((rowBytes == "")?0:double.Parse(rowBytes, cul)) + 4 + ((var__main_x == "")?0:double.Parse(var__main_x, cul)))])), cul)).ToString(bitFormat, cul): double.Parse( __main_bit.DecToBin((int)(((byte[])var__main_buffer)[(int) (((row == "")?0:double.Parse(row, cul)) * ((rowBytes == "")?0:double.Parse(rowBytes, cul)) + 4 + ((var__main_x == "")?0:double.Parse(var__main_x, cul)))])), cul).ToString(bitFormat, cul)
;
bit = "0";
lastBit = 7;
// Eight bits per byte, so column x covers pixels x*8 to x*8+7.
for (bitCounter = double.Parse(bit, cul); bitCounter <= lastBit ; bitCounter ++)
{
// Only "1" characters draw; "0" leaves the background fill showing.
if(Other.SubString(bits, (int) ((bit == "")?0:double.Parse(bit, cul)), 1) == "1") {
// Each set bit becomes a one-pixel horizontal line from x*8+bit to x*8+bit+1 on line y=row; for
// example, x 3 and bit 5 draw from 29 to 30.
__main_drawer.DrawLine(__main_pen1.Value, (int) (((var__main_x == "")?0:double.Parse(var__main_x, cul)) * 8 + ((bit == "")?0:double.Parse(bit, cul))), (int)((row == "")?0:double.Parse(row, cul)), (int) (((var__main_x == "")?0:double.Parse(var__main_x, cul)) * 8 + ((bit == "")?0:double.Parse(bit, cul)) + 1), (int)((row == "")?0:double.Parse(row, cul)));
}
bit = (bitCounter + 1).ToString(cul);
}
var__main_x = (columnCounter + 1).ToString(cul);
}
row = (rowCounter + 1).ToString(cul);
}
// Refreshes only the drawn area: rowBytes*8 pixels wide and rowCount high, so 25 bytes per row
// give 200 pixels.
__main_drawer.Refresh(0, 0, (int) (((rowBytes == "")?0:double.Parse(rowBytes, cul)) * 8), (int)((rowCount == "")?0:double.Parse(rowCount, cul)));
// The bitmap branch returns here: counters are not incremented and the mode is not reset, because
// the send finishes in __main_btn7_click.
__main_response.Close();
return "";
}
else {
// Text reply: the characters start after the four header bytes, and the read count goes to
// BytesToString as its count argument.
__main_textbox4.Text = __main_bit.BytesToString((byte[])var__main_buffer, 4, (int)((readCount == "")?0:double.Parse(readCount, cul)));
}
__main_response.Close();
// After a text reply the mode returns to 0, which also triggers the combo box handler's layout
// reset if the index changed.
__main_combobox2.SelectedIndex = 0;
// Both counters go up by one per text reply and are written to the registry straight away; an
// empty counter counts as 0, so "" becomes "1".
var__main_counter1 = (((var__main_counter1 == "")?0:double.Parse(var__main_counter1, cul))+1).ToString(cul);
__main_reg.SetStringValue(var__main_key, "counter1", var__main_counter1);
var__main_counter2 = (((var__main_counter2 == "")?0:double.Parse(var__main_counter2, cul))+1).ToString(cul);
__main_reg.SetStringValue(var__main_key, "counter2", var__main_counter2);
// The display shows the resettable counter, then the total; only __main_button1_click resets the
// first.
__main_label31.Text = var__main_counter1 + "/" + var__main_counter2;
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_poslat_click");
return "";
}
}
 		/// <summary>
 		/// When form1 closes, copies a helper from the program directory to an .exe, runs it with a
 		/// single command-line switch, waits, then deletes the copy.
 		/// </summary>
 		private string __main_form1_close()
{

try {

// The copy overwrites any earlier switcher.exe, because the third argument is true.
System.IO.File.Copy(System.IO.Path.Combine(b4pdir, b4pdir + "\\switcher.dll"), System.IO.Path.Combine(b4pdir, b4pdir + "\\switcher.exe"), true);
Other.Shell(b4pdir + "\\switcher.exe", "-gprsoff");
// The 1.5 s pause gives the started process time to run before its file is deleted; deleting too
// early could fail while the file is still in use.
System.Threading.Thread.Sleep(1500);
System.IO.File.Delete(System.IO.Path.Combine(b4pdir, b4pdir + "\\switcher.exe"));
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_form1_close");
return "";
}
}
 		/// <summary>
 		/// Leaves the activation form for the settings form; cancelClose is set on the form being
 		/// left before form2 is shown.
 		/// </summary>
 		private string __main_btn15_click()
{

try {

__main_form5.cancelClose = true;
__main_form2.show();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn15_click");
return "";
}
}
 		/// <summary>
 		/// Fills the recipient box from a contact: the first dialog picks a contact, and the
 		/// second, in property mode, picks one of its phone numbers. Any exception after setup is
 		/// swallowed by re-entering the sub with the resume flag set.
 		/// </summary>
 		private string __main_btn5_click()
{
int returnPoint = 0;
 try {
// Re-entry from the catch block: the flag is cleared and the sub returns at once, so a failure
// inside the dialogs ends the click silently instead of showing an error.
if(err__main_btn5_click > 0 && err__main_btn5_click == 1) {err__main_btn5_click = 0; return "";}

__main_textbox2.Text = "";
__main_label9.Visible = false;
// From this point on, failures take the resume path instead of ShowError; errors in the two
// statements above still reach ShowError.
returnPoint = 1;

{
if(htControls["__main_contact"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_contact"]);
__main_contact = new Email.Contact();
htControls["__main_contact"] = __main_contact;
CEnhancedObject.htShemotAzamim[__main_contact] = "__main_contact";

}
// Limits the second dialog to the mobile, home and business phone properties.
var__main_data = new string[] {"MobileTelephoneNumber", "HomeTelephoneNumber", "BusinessTelephoneNumber"};

{
if(htControls["__main_choosedialog"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_choosedialog"]);
__main_choosedialog = new ChooseContactDialog.ChooseContactDialog();
htControls["__main_choosedialog"] = __main_choosedialog;
CEnhancedObject.htShemotAzamim[__main_choosedialog] = "__main_choosedialog";

}
// The first Show selects the contact and its name is put in label9; ChooseProperty is set only
// after that, so the second Show asks for a phone property.
__main_choosedialog.Show();
__main_contact.Value = __main_choosedialog.SelectedContact;
__main_label9.Text = __main_choosedialog.SelectedContactName;
__main_choosedialog.ChooseProperty = true;
__main_choosedialog.RequiredProperties = (string[])(var__main_data);
__main_choosedialog.Show();
// Keeps the last nine characters of the chosen number, which drops any leading prefix; for
// example, a twelve-character value loses its first three characters.
__main_textbox2.Text = Other.SubString(__main_choosedialog.SelectedPropertyValue, (int) ((__main_choosedialog.SelectedPropertyValue.Length - 9)), 9);
__main_label9.Visible = true;
// An empty result hides the name label again, so no stale contact name stays beside an empty
// recipient box.
if(__main_textbox2.Text == "") {
__main_label9.Text = "";
__main_label9.Visible = false;
}
return "";

 } catch(System.Exception ex) { 
// The error is recorded in lastError and the sub re-entered with the flag at 1, which makes the
// new call return "" at once.
if(returnPoint > 0) {lastError = ex; err__main_btn5_click = returnPoint; localVars = new string[] {}; return __main_btn5_click();}
ShowError( ex, "__main_btn5_click");
return "";
}
}
 		/// <summary>
 		/// Resets only the first counter to "0" and saves it; the second counter keeps its total.
 		/// </summary>
 		private string __main_button1_click()
{

try {

var__main_counter1 = "0";
__main_reg.SetStringValue(var__main_key, "counter1", var__main_counter1);
__main_label31.Text = var__main_counter1 + "/" + var__main_counter2;
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_button1_click");
return "";
}
}
 		/// <summary>
 		/// Builds the three message strings used by the activation check: var__main_x1 for a failed
 		/// check and for the timer2 reminder, var__main_x2 after a code is stored, and var__main_x3
 		/// as the status text after a successful check.
 		/// </summary>
 		private string __main_hlsk1()
{

try {

var__main_x1 = "d" + "e" + "m" + "o" + "v" + "e" + "r" + "z" + "e";
var__main_x2 = "K" + "ó" + "d" + " " + "u" + "l" + "o" + "ž" + "e" + "n" + "," + " " + "u" + "k" + "o" + "n" + "č" + "e" + "t" + "e" + " " + "p" + "r" + "o" + "g" + "r" + "a" + "m" + " " + "a" + " " + "s" + "p" + "u" + "s" + "ť" + "t" + "e" + " " + "j" + "e" + "j" + " " + "z" + "n" + "o" + "v" + "u" + ".";
var__main_x3 = "p" + "r" + "o" + "g" + "r" + "a" + "m" + " " + "r" + "e" + "g" + "i" + "s" + "t" + "r" + "o" + "v" + "á" + "n";
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_hlsk1");
return "";
}
}
 		/// <summary>
 		/// Checks the stored activation value. Its first three bytes, as two-digit decimals, must
 		/// equal the first six characters of a value derived from var__main_x and the device ID. On
 		/// a match the activation controls are switched off and the contact picker on; otherwise a
 		/// message is shown.
 		/// </summary>
 		private string __main_srvc1()
{
string storedCode;
string codePart1;
string codePart2;
string imei;
 try {

// Reads the value from the second registry root. A missing or short value makes the casts or
// indexing below throw, and the error goes to ShowError.
var__main_binar2 = __main_sfh.GetValue("init", "Depend25");
// Lowercasing "D2" yields "d2", so the integer branch always runs and pads each byte to two
// digits; for example, 7 becomes "07".
var SwitchKey = "D2".ToLower(cul);
string byte0 = 
 SwitchKey[0]=='d' ? ((byte[])var__main_binar2)[0].ToString(SwitchKey, cul): ((double)((byte[])var__main_binar2)[0]).ToString(SwitchKey, cul)
;
var SwitchKey0 = "D2".ToLower(cul);
string byte1 = 
 SwitchKey0[0]=='d' ? ((byte[])var__main_binar2)[1].ToString(SwitchKey0, cul): ((double)((byte[])var__main_binar2)[1]).ToString(SwitchKey0, cul)
;
var SwitchKey1 = "D2".ToLower(cul);
// Six digits from bytes 0–2; for example, bytes 12, 34 and 56 give "123456", the same digits
// __main_btn14_click parsed from the typed code.
storedCode = byte0 + byte1 + (
 SwitchKey1[0]=='d' ? ((byte[])var__main_binar2)[2].ToString(SwitchKey1, cul): ((double)((byte[])var__main_binar2)[2]).ToString(SwitchKey1, cul)
)
;
// Both parts are computed from var__main_x through DDouble arithmetic and formatted with cul.
// var__main_x is "0" after _globals, but __main_poslat_click reuses it as its column counter, so
// its value here depends on what ran before.
codePart1 = ((3 * ((var__main_x == "")?0:double.Parse(var__main_x, cul)) - 1) * new DDouble(2) - 9 * (((var__main_x == "")?0:double.Parse(var__main_x, cul)) * new DDouble(2)) + 6 * ((var__main_x == "")?0:double.Parse(var__main_x, cul)) + 1).ToString(cul);
codePart2 = ((((var__main_x == "")?0:double.Parse(var__main_x, cul)) + 1) * new DDouble(2) + (((var__main_x == "")?0:double.Parse(var__main_x, cul)) + 2) * new DDouble(2) - 2 * (((var__main_x == "")?0:double.Parse(var__main_x, cul)) * new DDouble(2))).ToString(cul);
// Slot 4 of the device info; __main_app_start has already trimmed it to its last 15 characters.
imei = ((string[])var__main_xinfo)[4];
// The target string: the six ID characters from offset 9 are parsed, a fixed constant is added,
// the sum is converted to hex, codePart1 and codePart2 are put in front, and the whole is
// converted back with HexToDec and cut to its first six characters. A null ID is treated as "".
if(storedCode == Other.SubString(__main_bit.HexToDec(codePart1 + codePart2 + __main_bit.DecToHex((int)(double.Parse(Other.SubString((imei == null ? "" : imei), 9, 6), cul) + __main_bit.HexToDec("3D2C7")))).ToString(cul), 0, 6)) {
__main_label25.Text = var__main_x3;
__main_label25.ForeColor = System.Drawing.Color.FromArgb(-16743936);
// Success: the activate button is disabled, the contact picker enabled (__main_app_start starts it
// disabled) and the periodic reminder timer stopped.
__main_btn14.Enabled = false;
__main_btn5.Enabled = true;
__main_timer2.Enabled = false;
}
else {
__main_label25.ForeColor = System.Drawing.Color.FromArgb(-65536);
// Failure turns the status label red and shows var__main_x1; the ToString of the DialogResult is
// discarded.
System.Windows.Forms.MessageBox.Show(var__main_x1, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1).ToString(cul);
}
return "";

 } catch(System.Exception ex) { 
ShowError( ex, "__main_srvc1");
return "";
}
}
		/// <summary>
		/// Stores the six digits typed on the activation form as three bytes under the "init" key
		/// and tells the user to restart. The stored value is checked only by __main_srvc1, which
		/// runs at start-up.
		/// </summary>
		private string __main_btn14_click()
{
int returnPoint = 0;
 try {
if(err__main_btn14_click > 0 && err__main_btn14_click == 1) {err__main_btn14_click = 0; return "";}

// From here on, any error, such as non-numeric text, is swallowed through the resume path and no
// message is shown.
returnPoint = 1;
((byte[])var__main_binar)[0] = (byte) double.Parse(Other.SubString(__main_textbox11.Text, 0, 2), cul);
((byte[])var__main_binar)[1] = (byte) double.Parse(Other.SubString(__main_textbox11.Text, 2, 2), cul);
((byte[])var__main_binar)[2] = (byte) double.Parse(Other.SubString(__main_textbox11.Text, 4, 2), cul);
// Parsing takes pairs from offsets 0, 2 and 4, so "123456" stores bytes 12, 34, 56; binar's two
// remaining bytes keep their earlier values.
__main_sfh.SetBinaryValue("init", "Depend25", (byte[])var__main_binar);
System.Windows.Forms.MessageBox.Show(var__main_x2, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1).ToString(cul);
return "";

 } catch(System.Exception ex) { 
// Same resume pattern as __main_btn5_click: the flag is set to 1, the sub re-entered, and the new
// call returns "" at once.
if(returnPoint > 0) {lastError = ex; err__main_btn14_click = returnPoint; localVars = new string[] {}; return __main_btn14_click();}
ShowError( ex, "__main_btn14_click");
return "";
}
}
 		/// <summary>
 		/// Opens the activation form from the settings form.
 		/// </summary>
 		private string __main_btn12_click()
{

try {

__main_form5.show();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn12_click");
return "";
}
}
 		/// <summary>
 		/// Returns from settings to the main form without saving; cancelClose is set on the form
 		/// being left.
 		/// </summary>
 		private string __main_btn11_click()
{

try {

__main_form2.cancelClose = true;
__main_form1.show();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn11_click");
return "";
}
}
 		/// <summary>
 		/// Saves every settings field to the registry under var__main_key and returns to the main
 		/// form; __main_app_start reads the same value names back at start-up.
 		/// </summary>
 		private string __main_btn3_click()
{

try {

__main_reg.SetStringValue(var__main_key, "mobcislo", __main_textbox5.Text);
__main_reg.SetStringValue(var__main_key, "email", __main_textbox6.Text);
__main_reg.SetStringValue(var__main_key, "TMuser", __main_textbox7.Text);
__main_reg.SetStringValue(var__main_key, "TMpassword", __main_textbox8.Text);
// The delivery-report choice is stored as its index, which __main_app_start turns back into
// SelectedIndex.
__main_reg.SetStringValue(var__main_key, "dorucenka", __main_combobox1.SelectedIndex.ToString(cul));
__main_reg.SetStringValue(var__main_key, "SLuser", __main_textbox9.Text);
__main_reg.SetStringValue(var__main_key, "SLpassword", __main_textbox10.Text);
__main_reg.SetStringValue(var__main_key, "VFPuser", __main_textbox13.Text);
__main_reg.SetStringValue(var__main_key, "VFPpassword", __main_textbox14.Text);
__main_form2.cancelClose = true;
__main_form1.show();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn3_click");
return "";
}
}
 		/// <summary>
 		/// Hides the soft input panel when the message box loses focus.
 		/// </summary>
 		private string __main_textbox3_lostfocus()
{

try {

inputPanel.Enabled = false;
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_textbox3_lostfocus");
return "";
}
}
 		/// <summary>
 		/// Handles hardware keys: Enter sends the message, and Left and Right move the caret in the
 		/// message box by one character, stopping at its ends.
 		/// </summary>
 		private string __main_hk_hardkeypressed()
{

try {

var bSwitchFound = false;
// The key is compared by its string form against each key constant the library exposes.
var SwitchVar = __main_hk.KeyPressed.ToString(cul);
do {
if(SwitchVar == __main_hk.KeyEnter.ToString(cul))
{
// The send runs directly inside the key handler, so Enter behaves like the send button.
__main_poslat_click();
bSwitchFound = true;
}
else if(SwitchVar == __main_hk.KeyLeft.ToString(cul))
{
// Focus first, so that the caret change takes effect in the message box even if another control
// had focus.
__main_textbox3.Focus();
if(__main_textbox3.SelectionStart > 0) {
__main_textbox3.SelectionStart = (int)(__main_textbox3.SelectionStart - 1);
}
bSwitchFound = true;
}
else if(SwitchVar == __main_hk.KeyRight.ToString(cul))
{
__main_textbox3.Focus();
// The bound is the text length, so the caret can reach the position after the last character but
// not go past it.
if(__main_textbox3.SelectionStart < __main_textbox3.Text.Length) {
__main_textbox3.SelectionStart = (int)(__main_textbox3.SelectionStart + 1);
}
bSwitchFound = true;
}
if (bSwitchFound) break;
if (SwitchVar == "") { SwitchVar = "0"; continue;}
break;
} while(true);
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_hk_hardkeypressed");
return "";
}
}
 		/// <summary>
 		/// Periodic reminder: each tick shows var__main_x1 until __main_srvc1 stops the timer after
 		/// a valid code is found.
 		/// </summary>
 		private string __main_timer2_tick()
{

try {

System.Windows.Forms.MessageBox.Show(var__main_x1, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1).ToString(cul);
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_timer2_tick");
return "";
}
}
 		/// <summary>
 		/// Start-up sub. It hooks the hardware keys, lays out the main-form buttons for portrait or
 		/// landscape, creates the other forms' buttons, starts the timers, loads the settings and
 		/// counters, reads the device ID and finally checks the activation value. A failure while
 		/// reading that value is recovered by storing a default and re-running the check.
 		/// </summary>
 		private string __main_app_start()
{
 int returnPoint = 0;
 try {
 // Re-entry after a failure past the resume point: the current binar bytes are written as the
 // activation value, the check runs again and the main form is shown, so the first run without a
 // stored value still reaches the main form.
 if(err__main_app_start > 0 && err__main_app_start == 1) {
err__main_app_start = 0;
__main_sfh.SetBinaryValue("init", "Depend25", (byte[])var__main_binar);
__main_srvc1();
__main_form1.show();
return "";
}

{
// Hard keys are hooked on form1, and their event goes to the shared dispatcher.
if(htControls["__main_hk"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_hk"]);
__main_hk = new HardKeys(CEnhancedObject.GetControlStringOrRef("main","form1") as System.Windows.Forms.Form, true, true, true);
htControls["__main_hk"] = __main_hk;
CEnhancedObject.htShemotAzamim[__main_hk] = "__main_hk";
__main_hk.HardKeyPressed += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
// Portrait when usable height, the screen height less 52 scaled units in design units, exceeds
// width in design units. For example, with all factors at 1 on a 240×320 screen, 268 > 240 gives
// "P".
if((double)((Screen.PrimaryScreen.Bounds.Height - 52 * scaleY) / fixY) > (Screen.PrimaryScreen.Bounds.Width / fixX)) {
var__main_orientation = "P";

{
if(htControls["__main_btn5"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn5"]);
// Numeric constructor arguments differ between the portrait and landscape branches; the landscape
// branch places the same six buttons at other positions and sizes.
__main_btn5 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "....", System.Drawing.Color.FromArgb(-10496), 9, 180, 5, 30, 21, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn5"] = __main_btn5;
CEnhancedObject.htShemotAzamim[__main_btn5] = "__main_btn5";
__main_btn5.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn5.BorderColor = System.Drawing.Color.FromArgb(-8093052);
__main_btn5.FontStyle = (int)(__main_btn5.FontStyleBold);
// The contact-picker button starts disabled; only a successful activation check enables it.
__main_btn5.Enabled = false;

{
if(htControls["__main_btn2"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn2"]);
__main_btn2 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "setting", System.Drawing.Color.FromArgb(-10496), 9, 5, 140, 54, 20, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn2"] = __main_btn2;
CEnhancedObject.htShemotAzamim[__main_btn2] = "__main_btn2";
__main_btn2.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn2.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn2.FontStyle = (int)(__main_btn2.FontStyleBold);

{
if(htControls["__main_btn1"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn1"]);
__main_btn1 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "P/L", System.Drawing.Color.FromArgb(-10496), 9, 64, 140, 54, 20, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn1"] = __main_btn1;
CEnhancedObject.htShemotAzamim[__main_btn1] = "__main_btn1";
__main_btn1.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn1.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn1.FontStyle = (int)(__main_btn1.FontStyleBold);

{
if(htControls["__main_btn6"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn6"]);
__main_btn6 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "_", System.Drawing.Color.FromArgb(-10496), 8, 221, 0, 20, 18, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn6"] = __main_btn6;
CEnhancedObject.htShemotAzamim[__main_btn6] = "__main_btn6";
__main_btn6.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn6.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn6.FontStyle = (int)(__main_btn6.FontStyleBold);

{
if(htControls["__main_btn4"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn4"]);
__main_btn4 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "nová zpráva", System.Drawing.Color.FromArgb(-10496), 9, 5, 162, 113, 35, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn4"] = __main_btn4;
CEnhancedObject.htShemotAzamim[__main_btn4] = "__main_btn4";
__main_btn4.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn4.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn4.FontStyle = (int)(__main_btn4.FontStyleBold);

{
if(htControls["__main_poslat"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_poslat"]);
__main_poslat = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "poslat sms", System.Drawing.Color.FromArgb(-10496), 9, 122, 162, 113, 35, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_poslat"] = __main_poslat;
CEnhancedObject.htShemotAzamim[__main_poslat] = "__main_poslat";
__main_poslat.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_poslat.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_poslat.FontStyle = (int)(__main_poslat.FontStyleBold);
}
else {
// Landscape: the main-form labels and boxes are moved to positions scaled by fixX/fixY, the same
// values __main_btn1_click uses for landscape.
var__main_orientation = "L";
// Each coordinate is a design value multiplied by the fix factor and then truncated to int.
__main_label2.Top = (int)(3 * fixY);
__main_label2.Height = (int)(16 * fixY);
__main_label3.Top = (int)(25 * fixY);
__main_label3.Height = (int)(16 * fixY);
__main_label1.Top = (int)(142 * fixY);
__main_label1.Height = (int)(16 * fixY);
__main_label30.Top = (int)(142 * fixY);
__main_label30.Left = (int)(158 * fixX);
__main_label30.Height = (int)(16 * fixY);
__main_label31.Top = (int)(142 * fixY);
__main_label31.Left = (int)(247 * fixX);
__main_label31.Height = (int)(16 * fixY);
__main_button1.Left = (int)(143 * fixX);
__main_textbox2.Top = (int)(2 * fixY);
__main_textbox2.Width = (int)(145 * fixX);
__main_textbox3.Top = (int)(40 * fixY);
// The message font drops to 10 points in landscape; __main_btn1_click restores 12 points in
// portrait.
__main_textbox3.Font = new System.Drawing.Font(__main_textbox3.Font.Name, (float)10, __main_textbox3.Font.Style);
__main_textbox4.Top = (int)(157 * fixY);
__main_textbox4.Width = (int)(310 * fixX);
__main_textbox4.Height = (int)(30 * fixY);
__main_combobox2.Top = (int)(120 * fixY);
__main_combobox2.Left = (int)(203 * fixX);
__main_combobox2.Width = (int)(114 * fixX);
__main_label14.Top = (int)(96 * fixY);
__main_label14.Height = (int)(18 * fixY);
__main_textbox12.Top = (int)(94 * fixY);
__main_textbox12.Left = (int)(122 * fixX);
__main_textbox12.Width = (int)(113 * fixX);
__main_label9.Top = (int)(25 * fixY);
__main_label9.Left = (int)(210 * fixX);
__main_label9.Width = (int)(110 * fixX);

{
// Landscape versions of the same buttons; this whole block has to stay in step with the portrait
// branch above, since each button is created in one branch or the other.
if(htControls["__main_btn5"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn5"]);
__main_btn5 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "....", System.Drawing.Color.FromArgb(-10496), 9, 210, 2, 30, 21, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn5"] = __main_btn5;
CEnhancedObject.htShemotAzamim[__main_btn5] = "__main_btn5";
__main_btn5.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn5.BorderColor = System.Drawing.Color.FromArgb(-8093052);
__main_btn5.FontStyle = (int)(__main_btn5.FontStyleBold);
__main_btn5.Enabled = false;

{
if(htControls["__main_btn2"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn2"]);
__main_btn2 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "nastavení", System.Drawing.Color.FromArgb(-10496), 9, 5, 120, 95, 18, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn2"] = __main_btn2;
CEnhancedObject.htShemotAzamim[__main_btn2] = "__main_btn2";
__main_btn2.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn2.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn2.FontStyle = (int)(__main_btn2.FontStyleBold);

{
if(htControls["__main_btn1"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn1"]);
__main_btn1 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "orientace", System.Drawing.Color.FromArgb(-10496), 9, 104, 120, 95, 18, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn1"] = __main_btn1;
CEnhancedObject.htShemotAzamim[__main_btn1] = "__main_btn1";
__main_btn1.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn1.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn1.FontStyle = (int)(__main_btn1.FontStyleBold);

{
if(htControls["__main_btn6"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn6"]);
__main_btn6 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "_", System.Drawing.Color.FromArgb(-10496), 8, 300, 0, 20, 18, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn6"] = __main_btn6;
CEnhancedObject.htShemotAzamim[__main_btn6] = "__main_btn6";
__main_btn6.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn6.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn6.FontStyle = (int)(__main_btn6.FontStyleBold);

{
if(htControls["__main_btn4"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn4"]);
__main_btn4 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "nová zpráva", System.Drawing.Color.FromArgb(-10496), 9, 240, 40, 80, 36, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn4"] = __main_btn4;
CEnhancedObject.htShemotAzamim[__main_btn4] = "__main_btn4";
__main_btn4.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn4.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn4.FontStyle = (int)(__main_btn4.FontStyleBold);

{
if(htControls["__main_poslat"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_poslat"]);
__main_poslat = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Control, "poslat sms", System.Drawing.Color.FromArgb(-10496), 9, 240, 80, 80, 36, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_poslat"] = __main_poslat;
CEnhancedObject.htShemotAzamim[__main_poslat] = "__main_poslat";
__main_poslat.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_poslat.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_poslat.FontStyle = (int)(__main_poslat.FontStyleBold);
}
{
// Buttons on the settings, code-entry, activation and about forms are created once, whatever the
// orientation.
if(htControls["__main_btn3"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn3"]);
// The parent comes from a name lookup; if the lookup returns something other than a Control, the
// "as" cast passes null.
__main_btn3 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form2") as System.Windows.Forms.Control, "ulož", System.Drawing.Color.FromArgb(-10496), 9, 5, 240, 55, 22, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn3"] = __main_btn3;
CEnhancedObject.htShemotAzamim[__main_btn3] = "__main_btn3";
__main_btn3.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn3.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn3.FontStyle = (int)(__main_btn3.FontStyleBold);

{
if(htControls["__main_btn11"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn11"]);
__main_btn11 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form2") as System.Windows.Forms.Control, "zpět", System.Drawing.Color.FromArgb(-10496), 9, 62, 240, 55, 22, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn11"] = __main_btn11;
CEnhancedObject.htShemotAzamim[__main_btn11] = "__main_btn11";
__main_btn11.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn11.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn11.FontStyle = (int)(__main_btn11.FontStyleBold);

{
if(htControls["__main_btn12"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn12"]);
__main_btn12 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form2") as System.Windows.Forms.Control, "aktivace", System.Drawing.Color.FromArgb(-10496), 9, 119, 240, 55, 22, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn12"] = __main_btn12;
CEnhancedObject.htShemotAzamim[__main_btn12] = "__main_btn12";
__main_btn12.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn12.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn12.FontStyle = (int)(__main_btn12.FontStyleBold);

{
if(htControls["__main_btn13"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn13"]);
__main_btn13 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form2") as System.Windows.Forms.Control, "about", System.Drawing.Color.FromArgb(-10496), 9, 176, 240, 55, 22, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn13"] = __main_btn13;
CEnhancedObject.htShemotAzamim[__main_btn13] = "__main_btn13";
__main_btn13.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn13.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn13.FontStyle = (int)(__main_btn13.FontStyleBold);

{
if(htControls["__main_btn7"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn7"]);
// The OK button of the code-entry form; its click is __main_btn7_click, which posts the typed
// code.
__main_btn7 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form4") as System.Windows.Forms.Control, "OK", System.Drawing.Color.FromArgb(-10496), 9, 145, 35, 75, 25, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn7"] = __main_btn7;
CEnhancedObject.htShemotAzamim[__main_btn7] = "__main_btn7";
__main_btn7.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn7.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn7.FontStyle = (int)(__main_btn7.FontStyleBold);

{
if(htControls["__main_btn14"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn14"]);
// The activate button; __main_srvc1 disables it once a valid code is found.
__main_btn14 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form5") as System.Windows.Forms.Control, "Aktivuj", System.Drawing.Color.FromArgb(-10496), 9, 100, 87, 77, 22, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn14"] = __main_btn14;
CEnhancedObject.htShemotAzamim[__main_btn14] = "__main_btn14";
__main_btn14.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn14.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn14.FontStyle = (int)(__main_btn14.FontStyleBold);

{
if(htControls["__main_btn15"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn15"]);
__main_btn15 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form5") as System.Windows.Forms.Control, "zpět", System.Drawing.Color.FromArgb(-10496), 9, 170, 243, 62, 20, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn15"] = __main_btn15;
CEnhancedObject.htShemotAzamim[__main_btn15] = "__main_btn15";
__main_btn15.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn15.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn15.FontStyle = (int)(__main_btn15.FontStyleBold);

{
if(htControls["__main_btn16"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_btn16"]);
__main_btn16 = new fgButtons.fgButtons.fgGradientButtons(CEnhancedObject.GetControlStringOrRef("main","Form6") as System.Windows.Forms.Control, "zpět", System.Drawing.Color.FromArgb(-10496), 9, 170, 240, 62, 20, System.Drawing.Color.FromArgb(-8093052), System.Drawing.Color.FromArgb(-16777216), true, true);
htControls["__main_btn16"] = __main_btn16;
CEnhancedObject.htShemotAzamim[__main_btn16] = "__main_btn16";
__main_btn16.Click += new System.EventHandler(CEnhancedObject.MetapelEruim);
}
__main_btn16.BorderColor = System.Drawing.Color.FromArgb(-16777216);
__main_btn16.FontStyle = (int)(__main_btn16.FontStyleBold);
// The contact-name label stays hidden until a contact is chosen.
__main_label9.Visible = false;
// The character counter updates once a second; the interval is set here because initialize created
// both timers disabled, with other intervals.
__main_timer1.Interval = 1000;
__main_timer1.Enabled = true;
// The reminder fires every 94285 ms until the activation check succeeds.
__main_timer2.Interval = 94285;
__main_timer2.Enabled = true;
// The message strings must exist before __main_srvc1 or the reminder timer can show them.
__main_hlsk1();

{
if(htControls["__main_reg"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_reg"]);
// Settings registry object; everything it reads and writes sits under var__main_key below its
// root.
__main_reg = new Registry.Registry();
htControls["__main_reg"] = __main_reg;
CEnhancedObject.htShemotAzamim[__main_reg] = "__main_reg";

}
// Selects the root by its numeric handle; __main_sfh below uses a different root for the
// activation value.
__main_reg.RootKey(2147483649);
// Creates the settings subkey, so later reads and writes have a key to work in even on first run.
__main_reg.CreateSubKey("", var__main_key);

{
if(htControls["__main_frmmain"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_frmmain"]);
// FormLib wrappers on the main and settings forms; the settings one masks the three password
// boxes.
__main_frmmain = new FormLib.FormLib(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Form, this);
htControls["__main_frmmain"] = __main_frmmain;
CEnhancedObject.htShemotAzamim[__main_frmmain] = "__main_frmmain";

}

{
if(htControls["__main_flb"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_flb"]);
__main_flb = new FormLib.FormLib(CEnhancedObject.GetControlStringOrRef("main","Form2") as System.Windows.Forms.Form, this);
htControls["__main_flb"] = __main_flb;
CEnhancedObject.htShemotAzamim[__main_flb] = "__main_flb";

}
// Boxes 8, 10 and 14 hold the three account passwords and are shown masked.
__main_flb.SetPasswordTextBox(CEnhancedObject.GetControlStringOrRef("main", "TextBox8") as System.Windows.Forms.TextBox);
__main_flb.SetPasswordTextBox(CEnhancedObject.GetControlStringOrRef("main", "TextBox10") as System.Windows.Forms.TextBox);
__main_flb.SetPasswordTextBox(CEnhancedObject.GetControlStringOrRef("main", "TextBox14") as System.Windows.Forms.TextBox);

// Each settings field is read from the registry value of the same name __main_btn3_click writes.
__main_textbox5.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "mobcislo"));
__main_textbox6.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "email"));
__main_textbox7.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "TMuser"));
__main_textbox8.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "TMpassword"));
__main_textbox9.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "SLuser"));
__main_textbox10.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "SLpassword"));
__main_textbox13.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "VFPuser"));
__main_textbox14.Text = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "VFPpassword"));
// Counters are read as text; an empty result still works, because the increment code reads "" as
// 0.
var__main_counter1 = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "counter1"));
var__main_counter2 = Other.GetStringFromObject(__main_reg.GetValue(var__main_key, "counter2"));
__main_label31.Text = var__main_counter1 + "/" + var__main_counter2;

{
if(htControls["__main_sfh"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_sfh"]);
// Second registry object, used only for the activation value under the "init" key.
__main_sfh = new Registry.Registry();
htControls["__main_sfh"] = __main_sfh;
CEnhancedObject.htShemotAzamim[__main_sfh] = "__main_sfh";

}
// Root selected by a numeric handle different from the settings root.
__main_sfh.RootKey(2147483650);
__main_combobox1.Items.Add("zadna");
__main_combobox1.Items.Add("sms");
__main_combobox1.Items.Add("dorucenka");
// The three report options are added before the stored index is applied, so an index of 0–2 is
// valid; a stored value outside 0–2 makes the setter throw and goes to ShowError.
__main_combobox1.SelectedIndex = (int)(Other.GetDoubleFromObject(__main_reg.GetValue(var__main_key, "dorucenka")));
// Starts in mode 0, the first combobox2 item.
__main_combobox2.SelectedIndex = 0;

{
if(htControls["__main_bit"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_bit"]);
__main_bit = new Bitwise.Bitwise();
htControls["__main_bit"] = __main_bit;
CEnhancedObject.htShemotAzamim[__main_bit] = "__main_bit";

}

{
if(htControls["__main_getdevice"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_getdevice"]);
__main_getdevice = new telnoNix.telnoNix.GetDevice();
htControls["__main_getdevice"] = __main_getdevice;
CEnhancedObject.htShemotAzamim[__main_getdevice] = "__main_getdevice";

}
// Device information array; only slot 4 is used, as the device ID.
var__main_xinfo = __main_getdevice.info();
// The activation form shows the full slot-4 string, with null shown as "".
__main_label20.Text = (((string[])var__main_xinfo)[4] == null?"":((string[])var__main_xinfo)[4]);
((string[])var__main_xinfo)[4] = Other.SubString((((string[])var__main_xinfo)[4] == null?"":((string[])var__main_xinfo)[4]), (int) ((((((string[])var__main_xinfo)[4] == null?"":((string[])var__main_xinfo)[4]).Length - 15))), 15);
// The hex of the six ID characters at offset 9 plus a fixed number is shown as the device code the
// user sends to obtain an activation code.
__main_label22.Text = __main_bit.DecToHex((int)(double.Parse(Other.SubString((((string[])var__main_xinfo)[4] == null?"":((string[])var__main_xinfo)[4]), 9, 6), cul) + 250567));
// Pre-fills the code box with six zeros, so that the three two-digit pairs __main_btn14_click
// parses are always present.
__main_textbox11.Text = "000000";
// From here on, failures take the resume path instead of ShowError.
returnPoint = 1;
// Reading and indexing the stored activation value is the step the resume path is meant for: if
// the value can't be cast or indexed, the catch re-enters the sub with the flag at 1.
var__main_binar2 = __main_sfh.GetValue("init", "Depend25");
// Reading byte 0 forces the index check before __main_srvc1 runs.
var__main_a = ((byte[])var__main_binar2)[0].ToString(cul);
__main_srvc1();
__main_form1.show();
return "";

 } catch(System.Exception ex) { 
// Saves a few variables in localVars, records the error and re-enters with the flag at 1, which
// takes the recovery branch at the top of the sub.
if(returnPoint > 0) {lastError = ex; err__main_app_start = returnPoint; localVars = new string[] {var__main_a, var__main_orientation, var__main_casodes, var__main_name}; return __main_app_start();}
ShowError( ex, "__main_app_start");
return "";
}
}
		/// <summary>
		/// Toggles the screen between portrait and landscape and moves the main-form controls to
		/// match; var__main_orientation ends as the new orientation.
		/// </summary>
		private string __main_btn1_click()
{

try {

{
if(htControls["__main_screen"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_screen"]);
// New orientation and resolution helpers are created on every click; fgChangeToQVGA is created for
// form1 but not called here.
__main_screen = new fgControls.fgControls.fgScreenOrientation();
htControls["__main_screen"] = __main_screen;
CEnhancedObject.htShemotAzamim[__main_screen] = "__main_screen";

}

{
if(htControls["__main_chtoqvga"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_chtoqvga"]);
__main_chtoqvga = new fgControls.fgControls.fgChangeToQVGA(CEnhancedObject.GetControlStringOrRef("main","Form1") as System.Windows.Forms.Form);
htControls["__main_chtoqvga"] = __main_chtoqvga;
CEnhancedObject.htShemotAzamim[__main_chtoqvga] = "__main_chtoqvga";

}
// "P" switches to landscape; any other value, including "", switches to portrait.
if(LCompareEqual(var__main_orientation, "P")) {
// Rotates the screen to the library's reverse-landscape orientation.
__main_screen.ChangeOrientation((int)(__main_screen.ReverseLandscape));
__main_label2.Top = (int)(3 * fixY);
__main_label2.Height = (int)(16 * fixY);
__main_label3.Top = (int)(25 * fixY);
__main_label3.Height = (int)(16 * fixY);
__main_label1.Top = (int)(142 * fixY);
__main_label1.Height = (int)(16 * fixY);
__main_label30.Top = (int)(142 * fixY);
__main_label30.Left = (int)(158 * fixX);
__main_label30.Height = (int)(16 * fixY);
__main_label31.Top = (int)(142 * fixY);
__main_label31.Left = (int)(247 * fixX);
__main_label31.Height = (int)(16 * fixY);
__main_button1.Top = (int)(143 * fixY);
__main_button1.Left = (int)(143 * fixX);
__main_textbox2.Top = (int)(2 * fixY);
__main_textbox2.Width = (int)(145 * fixX);
__main_textbox3.Top = (int)(40 * fixY);
// Modes 2 and 3 show the extra textbox12 row, so the message box is made shorter: 53 units against
// 76 in landscape.
if(__main_combobox2.SelectedIndex > 1) {
__main_textbox3.Height = (int)(53 * fixY);
}
else {
__main_textbox3.Height = (int)(76 * fixY);
}
__main_textbox3.Font = new System.Drawing.Font(__main_textbox3.Font.Name, (float)10, __main_textbox3.Font.Style);
__main_textbox4.Top = (int)(157 * fixY);
__main_textbox4.Width = (int)(310 * fixX);
__main_textbox4.Height = (int)(30 * fixY);
// The gradient buttons are placed with raw pixel values, not scaled by fixX/fixY like the labels
// and boxes.
__main_btn5.Left = 420;
__main_btn5.Top = 4;
__main_btn4.Width = 160;
__main_btn4.Height = 72;
__main_btn4.Left = 480;
__main_btn4.Top = 80;
__main_poslat.Width = 160;
__main_poslat.Height = 72;
__main_poslat.Left = 480;
__main_poslat.Top = 160;
__main_btn2.Width = 190;
__main_btn2.Top = 240;
__main_btn2.Text = "nastavení";
__main_btn1.Width = 190;
__main_btn1.Left = 208;
__main_btn1.Top = 240;
__main_btn1.Text = "orientace";
__main_btn6.Left = 600;
// Repaints once after the buttons move and again after the remaining controls move.
__main_form1.Refresh();
__main_combobox2.Top = (int)(120 * fixY);
__main_combobox2.Left = (int)(203 * fixX);
__main_combobox2.Width = (int)(114 * fixX);
__main_label14.Top = (int)(96 * fixY);
__main_label14.Height = (int)(18 * fixY);
__main_textbox12.Top = (int)(94 * fixY);
__main_textbox12.Left = (int)(122 * fixX);
__main_textbox12.Width = (int)(113 * fixX);
__main_label9.Top = (int)(25 * fixY);
__main_label9.Left = (int)(210 * fixX);
__main_label9.Width = (int)(110 * fixX);
__main_form1.Refresh();
// Recorded as landscape, so the next click takes the portrait branch.
var__main_orientation = "L";
}
else {
// Portrait layout; its design positions and font size match the values initialize uses.
__main_screen.ChangeOrientation((int)(__main_screen.Portrait));
__main_label2.Top = (int)(6 * fixY);
__main_label2.Height = (int)(20 * fixY);
__main_label3.Top = (int)(28 * fixY);
__main_label3.Height = (int)(15 * fixY);
__main_label1.Top = (int)(205 * fixY);
__main_label1.Height = (int)(15 * fixY);
__main_label30.Top = (int)(205 * fixY);
__main_label30.Left = (int)(88 * fixX);
__main_label30.Height = (int)(15 * fixY);
__main_label31.Top = (int)(205 * fixY);
__main_label31.Left = (int)(177 * fixX);
__main_label31.Height = (int)(15 * fixY);
__main_button1.Top = (int)(206 * fixY);
__main_button1.Left = (int)(73 * fixX);
__main_textbox2.Top = (int)(5 * fixY);
__main_textbox2.Width = (int)(115 * fixX);
__main_textbox3.Top = (int)(43 * fixY);
if(__main_combobox2.SelectedIndex > 1) {
__main_textbox3.Height = (int)(60 * fixY);
}
else {
__main_textbox3.Height = (int)(90 * fixY);
}
__main_textbox3.Font = new System.Drawing.Font(__main_textbox3.Font.Name, (float)12, __main_textbox3.Font.Style);
__main_textbox4.Top = (int)(220 * fixY);
__main_textbox4.Width = (int)(230 * fixX);
__main_textbox4.Height = (int)(45 * fixY);
__main_btn5.Left = 360;
__main_btn5.Top = 10;
__main_btn4.Width = 226;
__main_btn4.Height = 70;
__main_btn4.Left = 10;
__main_btn4.Top = 324;
__main_poslat.Width = 226;
__main_poslat.Height = 70;
__main_poslat.Left = 244;
__main_poslat.Top = 324;
__main_btn2.Width = 108;
__main_btn2.Top = 280;
__main_btn2.Text = "setting";
__main_btn1.Width = 108;
__main_btn1.Left = 128;
__main_btn1.Top = 280;
__main_btn1.Text = "P/L";
__main_btn6.Left = 442;
__main_combobox2.Top = (int)(140 * fixY);
__main_combobox2.Left = (int)(122 * fixX);
__main_combobox2.Width = (int)(113 * fixX);
__main_label14.Top = (int)(110 * fixY);
__main_label14.Height = (int)(15 * fixY);
__main_textbox12.Top = (int)(105 * fixY);
__main_textbox12.Left = (int)(115 * fixX);
__main_textbox12.Width = (int)(120 * fixX);
__main_label9.Top = (int)(27 * fixY);
__main_label9.Left = (int)(130 * fixX);
__main_label9.Width = (int)(110 * fixX);
__main_form1.Refresh();
// Recorded as portrait, so the next click takes the landscape branch.
var__main_orientation = "P";
}
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn1_click");
return "";
}
}
 		/// <summary>
 		/// Once a second, shows the current length of the message text next to its label.
 		/// </summary>
 		private string __main_timer1_tick()
{

try {

// Counts the raw text box length; the cleaned copy made by __main_diakr has the same length,
// because each replacement swaps one character for one.
__main_label3.Text = "sms text" + " (" + __main_textbox3.Text.Length.ToString(cul) + ")";
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_timer1_tick");
return "";
}
}
 		/// <summary>
 		/// Copies the message text into var__main_smstxt and replaces each Czech accented letter,
 		/// lower and upper case, with its plain ASCII letter, so the sent text carries only
 		/// unaccented letters for those characters.
 		/// </summary>
 		private string __main_diakr()
{

try {

// Works on a copy, so the text box keeps the user's accented text.
var__main_smstxt = __main_textbox3.Text;
// Each Replace maps one character to one, so lengths and positions are kept; for example, "ž"
// becomes "z".
var__main_smstxt = var__main_smstxt.Replace("ž" , "z");
var__main_smstxt = var__main_smstxt.Replace("š" , "s");
var__main_smstxt = var__main_smstxt.Replace("č" , "c");
var__main_smstxt = var__main_smstxt.Replace("ř" , "r");
var__main_smstxt = var__main_smstxt.Replace("ď" , "d");
var__main_smstxt = var__main_smstxt.Replace("ť" , "t");
var__main_smstxt = var__main_smstxt.Replace("ň" , "n");
var__main_smstxt = var__main_smstxt.Replace("á" , "a");
var__main_smstxt = var__main_smstxt.Replace("é" , "e");
var__main_smstxt = var__main_smstxt.Replace("í" , "i");
var__main_smstxt = var__main_smstxt.Replace("ó" , "o");
var__main_smstxt = var__main_smstxt.Replace("ú" , "u");
var__main_smstxt = var__main_smstxt.Replace("ů" , "u");
var__main_smstxt = var__main_smstxt.Replace("ý" , "y");
var__main_smstxt = var__main_smstxt.Replace("ě" , "e");
var__main_smstxt = var__main_smstxt.Replace("Ž" , "Z");
var__main_smstxt = var__main_smstxt.Replace("Š" , "S");
var__main_smstxt = var__main_smstxt.Replace("Č" , "C");
var__main_smstxt = var__main_smstxt.Replace("Ř" , "R");
var__main_smstxt = var__main_smstxt.Replace("Ď" , "D");
var__main_smstxt = var__main_smstxt.Replace("Ť" , "T");
var__main_smstxt = var__main_smstxt.Replace("Ň" , "N");
var__main_smstxt = var__main_smstxt.Replace("Á" , "A");
var__main_smstxt = var__main_smstxt.Replace("É" , "E");
var__main_smstxt = var__main_smstxt.Replace("Í" , "I");
var__main_smstxt = var__main_smstxt.Replace("Ó" , "O");
var__main_smstxt = var__main_smstxt.Replace("Ú" , "U");
var__main_smstxt = var__main_smstxt.Replace("Ů" , "U");
var__main_smstxt = var__main_smstxt.Replace("Ý" , "Y");
var__main_smstxt = var__main_smstxt.Replace("Ě" , "E");
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_diakr");
return "";
}
}
 		/// <summary>
 		/// Leaves the about form for the settings form.
 		/// </summary>
 		private string __main_btn16_click()
{

try {

__main_form6.cancelClose = true;
__main_form2.show();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn16_click");
return "";
}
}
 		/// <summary>
 		/// Clears the status box when it gains focus, so old results disappear once the user taps
 		/// it.
 		/// </summary>
 		private string __main_textbox4_gotfocus()
{

try {

__main_textbox4.Text = "";
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_textbox4_gotfocus");
return "";
}
}
 		/// <summary>
 		/// Creates a hardware helper on each click and asks it to show the Today screen.
 		/// </summary>
 		private string __main_btn6_click()
{

try {

{
if(htControls["__main_hardware"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_hardware"]);
__main_hardware = new Hardware();
htControls["__main_hardware"] = __main_hardware;
CEnhancedObject.htShemotAzamim[__main_hardware] = "__main_hardware";

}
__main_hardware.ShowTodayScreen();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn6_click");
return "";
}
}
 		/// <summary>
 		/// Starts a new message: recipient, text, status and contact name are cleared and the mode
 		/// returns to 0.
 		/// </summary>
 		private string __main_btn4_click()
{

try {

__main_textbox2.Text = "";
__main_textbox3.Text = "";
__main_textbox4.Text = "";
__main_label9.Text = "";
__main_label9.Visible = false;
// Resetting to index 0 also restores the mode-0 layout through the selection handler, when the
// index changes.
__main_combobox2.SelectedIndex = 0;
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn4_click");
return "";
}
}
 		/// <summary>
 		/// Opens the about form.
 		/// </summary>
 		private string __main_btn13_click()
{

try {

__main_form6.show();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn13_click");
return "";
}
}
 		/// <summary>
 		/// Shows the soft input panel while the code box has focus.
 		/// </summary>
 		private string __main_textbox1_gotfocus()
{

try {

inputPanel.Enabled = true;
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_textbox1_gotfocus");
return "";
}
}
 		/// <summary>
 		/// Posts the code the user typed from the bitmap, sending the session cookie captured by
 		/// __main_poslat_click, then shows the text of the reply in the main status box.
 		/// </summary>
 		private string __main_btn7_click()
{
string readCount = "";
string index = "";
double lastIndex;
double indexCounter;
 try {

// Hides the soft input panel before the blocking call, so the status box is not covered when the
// main form returns.
inputPanel.Enabled = false;
System.Windows.Forms.Cursor.Current = bool.Parse("true".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;
System.Windows.Forms.Application.DoEvents();
System.Threading.Thread.Sleep(100);

{
if(htControls["__main_request"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_request"]);
// A fresh request with the same URL, method, timeout and content type as the first send.
__main_request = new HTTP.WebRequest("https://sms-gateway.example/gateway/main.php");
htControls["__main_request"] = __main_request;
CEnhancedObject.htShemotAzamim[__main_request] = "__main_request";

}
__main_request.Method = "POST";
__main_request.TimeOut = 90000;
__main_request.ContentType = "application/x-www-form-urlencoded";

{
if(htControls["__main_stream"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_stream"]);
__main_stream = new BinaryFile.BinaryFile(__main_request.GetStream(), true);
htControls["__main_stream"] = __main_stream;
CEnhancedObject.htShemotAzamim[__main_stream] = "__main_stream";

}
// The header is added after GetStream; var__main_session_id still holds the match text from the
// first reply.
__main_request.AddHeader("Cookie", var__main_session_id);
// The body carries only the escaped code.
var__main_name = "cod=" + System.Uri.EscapeDataString(__main_textbox1.Text);
__main_stream.WriteBytes(__main_stream.StringToBytes(var__main_name));
System.Windows.Forms.Cursor.Current = bool.Parse("false".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;
System.Windows.Forms.Cursor.Current = bool.Parse("true".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;
System.Windows.Forms.Application.DoEvents();
// __main_response must already exist, since only __main_poslat_click creates it; this sub just
// gives it the new reply.
__main_response.Value = __main_request.GetResponse();
System.Windows.Forms.Cursor.Current = bool.Parse("false".ToLower(cul))?System.Windows.Forms.Cursors.WaitCursor:System.Windows.Forms.Cursors.Default;
// The code box is cleared and the main form shown before the reply is read, so the result lands in
// textbox4 on the visible form.
__main_textbox1.Text = "";
__main_form1.show();

{
if(htControls["__main_bin"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_bin"]);
__main_bin = new BinaryFile.BinaryFile(__main_response.GetStream(), true);
htControls["__main_bin"] = __main_bin;
CEnhancedObject.htShemotAzamim[__main_bin] = "__main_bin";

}

{
if(htControls["__main_bit"] != null)
CEnhancedObject.htShemotAzamim.Remove(htControls["__main_bit"]);
__main_bit = new Bitwise.Bitwise();
htControls["__main_bit"] = __main_bit;
CEnhancedObject.htShemotAzamim[__main_bit] = "__main_bit";

}
// The buffer holds 512 bytes here, against 1024 in the first send; the single read and the
// offset-4 text layout are the same.
var__main_buffer = new byte[512];
readCount = __main_bin.ReadBytes((byte[])var__main_buffer, 512).ToString(cul);
index = "0";
lastIndex = ((System.Array)(var__main_buffer)).GetLength(0) - 1;
for (indexCounter = double.Parse(index, cul); indexCounter <= lastIndex ; indexCounter ++)
{
var__main_retezec = var__main_retezec + " " + ((byte[])var__main_buffer)[(int) ((index == "")?0:double.Parse(index, cul))].ToString(cul);
index = (indexCounter + 1).ToString(cul);
}
// The reply is shown as text only, without checking byte 0 for a bitmap as __main_poslat_click
// does.
__main_textbox4.Text = __main_bit.BytesToString((byte[])var__main_buffer, 4, (int)((readCount == "")?0:double.Parse(readCount, cul)));
__main_response.Close();
// After a finished send the mode returns to 0; unlike the text path in __main_poslat_click, no
// counter is incremented here.
__main_combobox2.SelectedIndex = 0;
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn7_click");
return "";
}
}
 		/// <summary>
 		/// Adjusts the main form for the chosen mode: modes 0 and 1 hide the extra row and give the
 		/// message box full height, mode 2 shows the extra row for a text value, and mode 3 shows
 		/// it with the current date and time pre-filled.
 		/// </summary>
 		private string __main_combobox2_selectionchanged(string var__main_index, string var__main_value)
{
 try {

var bSwitchFound = false;
// The index string from the combo box event selects the branch; "" is retried as "0".
var SwitchVar = var__main_index;
do {
// In every branch the message box height depends on orientation: portrait 90 or 60, landscape 76
// or 53, the shorter values for modes with the extra row.
if(SwitchVar == "0")
{
if(LCompareEqual(var__main_orientation, "P")) {
__main_textbox3.Height = (int)(90 * fixY);
}
else {
__main_textbox3.Height = (int)(76 * fixY);
}
__main_textbox12.Visible = false;
__main_label14.Visible = false;
// Focus moves to a label, so the combo box does not keep focus after the change.
__main_label2.Focus();
bSwitchFound = true;
}
else if(SwitchVar == "1")
{
if(LCompareEqual(var__main_orientation, "P")) {
__main_textbox3.Height = (int)(90 * fixY);
}
else {
__main_textbox3.Height = (int)(76 * fixY);
}
__main_textbox12.Visible = false;
__main_label14.Visible = false;
__main_label2.Focus();
bSwitchFound = true;
}
else if(SwitchVar == "2")
{
if(LCompareEqual(var__main_orientation, "P")) {
__main_textbox3.Height = (int)(60 * fixY);
}
else {
__main_textbox3.Height = (int)(53 * fixY);
}
// Mode 2 relabels the extra row and clears it; its text becomes part of the device SMS in
// __main_poslat_click.
__main_label14.Text = "aprílová přezdívka";
__main_label14.Left = (int)(5 * fixX);
__main_textbox12.Visible = true;
__main_textbox12.Text = "";
__main_label14.Visible = true;
__main_label14.Width = (int)(108 * fixX);
__main_label2.Focus();
bSwitchFound = true;
}
else if(SwitchVar == "3")
{
if(LCompareEqual(var__main_orientation, "P")) {
__main_textbox3.Height = (int)(60 * fixY);
}
else {
__main_textbox3.Height = (int)(53 * fixY);
}
__main_label14.Text = "odeslání v";
__main_label14.Left = (int)(50 * fixX);
__main_textbox12.Visible = true;
__main_label14.Visible = true;
__main_label14.Width = (int)(65 * fixX);
__main_label2.Focus();
// "dd.mm.yyyy" lowercased is unchanged, and replacing "m" with "M" gives "dd.MM.yyyy", so the
// month, not minutes, is formatted. The shared dateFormat field keeps the new pattern afterwards.
dateFormat = "dd.mm.yyyy".ToLower(cul).Replace( "m", "M") ;
// Fills the box as date, three spaces and time; __main_poslat_click depends on these exact offsets
// when it rebuilds the stamp.
__main_textbox12.Text = new System.DateTime((long)(System.DateTime.Now.Ticks)).ToString(dateFormat, cul) + "   " + new System.DateTime((long)(System.DateTime.Now.Ticks)).ToString(timeFormat, cul);
// Builds the same year-first stamp from separate Now readings; __main_poslat_click rebuilds it
// from the box anyway, so a user edit wins.
var__main_casodes = Other.SubString(new System.DateTime((long)(System.DateTime.Now.Ticks)).ToString(dateFormat, cul), 6, 4) + Other.SubString(new System.DateTime((long)(System.DateTime.Now.Ticks)).ToString(dateFormat, cul), 3, 2) + Other.SubString(new System.DateTime((long)(System.DateTime.Now.Ticks)).ToString(dateFormat, cul), 0, 2) + Other.SubString(new System.DateTime((long)(System.DateTime.Now.Ticks)).ToString(timeFormat, cul), 0, 2) + Other.SubString(new System.DateTime((long)(System.DateTime.Now.Ticks)).ToString(timeFormat, cul), 3, 2) + "00";
bSwitchFound = true;
}
if (bSwitchFound) break;
if (SwitchVar == "") { SwitchVar = "0"; continue;}
break;
} while(true);
return "";

 } catch(System.Exception ex) { 
ShowError( ex, "__main_combobox2_selectionchanged");
return "";
}
}
		/// <summary>
		/// Opens settings, first switching the screen to portrait.
		/// </summary>
		private string __main_btn2_click()
{

try {

// Forcing "L" makes __main_btn1_click take its portrait branch, so the layout ends as portrait
// with orientation "P" before form2 is shown.
var__main_orientation = "L";
__main_btn1_click();
__main_form2.show();
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_btn2_click");
return "";
}
}
 		/// <summary>
 		/// Shows the soft input panel while the message box has focus.
 		/// </summary>
 		private string __main_textbox3_gotfocus()
{

try {

inputPanel.Enabled = true;
return "";

} 

catch(System.Exception ex) { 
ShowError( ex, "__main_textbox3_gotfocus");
return "";
}
}
 		/// <summary>
 		/// Registers all subs by name, then creates each form followed by its controls. Positions
 		/// are design units, and every object is added to htControls under the name also stored in
 		/// its name property.
 		/// </summary>
 		private void initialize()
{
			// Hashtable.Add throws on a duplicate key, so each sub name may be registered only
			// once; the constructor would then show the load-error box.
			htSubs.Add("__main_textbox3_gotfocus", new b4p.del0(__main_textbox3_gotfocus));
			htSubs.Add("__main_btn2_click", new b4p.del0(__main_btn2_click));
			// The only sub with two arguments, so it is wrapped in del2; all others take none and
			// use del0.
			htSubs.Add("__main_combobox2_selectionchanged", new b4p.del2(__main_combobox2_selectionchanged));
			htSubs.Add("__main_btn7_click", new b4p.del0(__main_btn7_click));
			htSubs.Add("__main_textbox1_gotfocus", new b4p.del0(__main_textbox1_gotfocus));
			htSubs.Add("__main_btn13_click", new b4p.del0(__main_btn13_click));
			htSubs.Add("__main_btn4_click", new b4p.del0(__main_btn4_click));
			htSubs.Add("__main_btn6_click", new b4p.del0(__main_btn6_click));
			htSubs.Add("__main_textbox4_gotfocus", new b4p.del0(__main_textbox4_gotfocus));
			htSubs.Add("__main_btn16_click", new b4p.del0(__main_btn16_click));
			htSubs.Add("__main_diakr", new b4p.del0(__main_diakr));
			htSubs.Add("__main_timer1_tick", new b4p.del0(__main_timer1_tick));
			htSubs.Add("__main_btn1_click", new b4p.del0(__main_btn1_click));
			htSubs.Add("__main_app_start", new b4p.del0(__main_app_start));
			htSubs.Add("__main_timer2_tick", new b4p.del0(__main_timer2_tick));
			htSubs.Add("__main_hk_hardkeypressed", new b4p.del0(__main_hk_hardkeypressed));
			htSubs.Add("__main_textbox3_lostfocus", new b4p.del0(__main_textbox3_lostfocus));
			htSubs.Add("__main_btn3_click", new b4p.del0(__main_btn3_click));
			htSubs.Add("__main_btn11_click", new b4p.del0(__main_btn11_click));
			htSubs.Add("__main_btn12_click", new b4p.del0(__main_btn12_click));
			htSubs.Add("__main_btn14_click", new b4p.del0(__main_btn14_click));
			htSubs.Add("__main_srvc1", new b4p.del0(__main_srvc1));
			htSubs.Add("__main_hlsk1", new b4p.del0(__main_hlsk1));
			htSubs.Add("__main_button1_click", new b4p.del0(__main_button1_click));
			htSubs.Add("__main_btn5_click", new b4p.del0(__main_btn5_click));
			htSubs.Add("__main_btn15_click", new b4p.del0(__main_btn15_click));
			htSubs.Add("__main_form1_close", new b4p.del0(__main_form1_close));
			htSubs.Add("__main_poslat_click", new b4p.del0(__main_poslat_click));

// Each form is created and registered before its controls, because the controls are added to its
// Controls collection right away.
__main_form2 = new Dbasic.EnhancedControls.CEnhancedForm(this);
__main_form2.name = "__main_form2";
__main_form2.Text = "Nastavení";
__main_form2.BackColor = System.Drawing.Color.FromArgb(-13158601);
// Paints the form's drawing surface with its back colour over its full size.
__main_form2.graphics.FillRectangle( new System.Drawing.SolidBrush(__main_form2.BackColor), 0, 0, __main_form2.Width, __main_form2.Height);
// AddEvents hooks each control's own events; it runs after the properties are set.
__main_form2.AddEvents();
htControls.Add("__main_form2", __main_form2);

__main_textbox14 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox14.name = "__main_textbox14";
__main_textbox14.Left = 95;
__main_textbox14.Top = 214;
__main_textbox14.Width = 120;
__main_textbox14.Text = "";
__main_textbox14.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox14.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox14.Enabled = true;
__main_textbox14.Visible = true;
__main_textbox14.Height = 21;
// Keeps the existing font face and style and changes only the size.
__main_textbox14.Font = new System.Drawing.Font(__main_textbox14.Font.Name, 9f, __main_textbox14.Font.Style);
__main_textbox14.multiline = false;
__main_textbox14.AddEvents();
// The control joins the settings form before it is registered by name; duplicate names in
// htControls would throw here as well.
__main_form2.Controls.Add(__main_textbox14);
htControls.Add("__main_textbox14", __main_textbox14);

__main_textbox13 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox13.name = "__main_textbox13";
__main_textbox13.Left = 95;
__main_textbox13.Top = 195;
__main_textbox13.Width = 120;
__main_textbox13.Text = "";
__main_textbox13.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox13.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox13.Enabled = true;
__main_textbox13.Visible = true;
__main_textbox13.Height = 21;
__main_textbox13.Font = new System.Drawing.Font(__main_textbox13.Font.Name, 9f, __main_textbox13.Font.Style);
__main_textbox13.multiline = false;
__main_textbox13.AddEvents();
__main_form2.Controls.Add(__main_textbox13);
htControls.Add("__main_textbox13", __main_textbox13);

__main_label29 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label29.name = "__main_label29";
__main_label29.Left = 30;
__main_label29.Top = 217;
__main_label29.Width = 65;
__main_label29.Height = 20;
__main_label29.Text = "- heslo";
__main_label29.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label29.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label29.Enabled = true;
__main_label29.Visible = true;
__main_label29.Transparent = false;
__main_label29.Font = new System.Drawing.Font(__main_label29.Font.Name, 9f, __main_label29.Font.Style);
__main_form2.Controls.Add(__main_label29);
htControls.Add("__main_label29", __main_label29);

__main_label28 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label28.name = "__main_label28";
__main_label28.Left = 30;
__main_label28.Top = 198;
__main_label28.Width = 65;
__main_label28.Height = 20;
__main_label28.Text = "- e-mail";
__main_label28.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label28.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label28.Enabled = true;
__main_label28.Visible = true;
__main_label28.Transparent = false;
__main_label28.Font = new System.Drawing.Font(__main_label28.Font.Name, 9f, __main_label28.Font.Style);
__main_form2.Controls.Add(__main_label28);
htControls.Add("__main_label28", __main_label28);

__main_label27 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label27.name = "__main_label27";
__main_label27.Left = 5;
__main_label27.Top = 179;
__main_label27.Width = 80;
__main_label27.Height = 20;
__main_label27.Text = "vodafone park:";
__main_label27.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label27.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label27.Enabled = true;
__main_label27.Visible = true;
__main_label27.Transparent = false;
__main_label27.Font = new System.Drawing.Font(__main_label27.Font.Name, 9f, __main_label27.Font.Style);
__main_form2.Controls.Add(__main_label27);
htControls.Add("__main_label27", __main_label27);

__main_textbox10 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox10.name = "__main_textbox10";
__main_textbox10.Left = 95;
__main_textbox10.Top = 157;
__main_textbox10.Width = 120;
__main_textbox10.Text = "";
__main_textbox10.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox10.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox10.Enabled = true;
__main_textbox10.Visible = true;
__main_textbox10.Height = 21;
__main_textbox10.Font = new System.Drawing.Font(__main_textbox10.Font.Name, 9f, __main_textbox10.Font.Style);
__main_textbox10.multiline = false;
__main_textbox10.AddEvents();
__main_form2.Controls.Add(__main_textbox10);
htControls.Add("__main_textbox10", __main_textbox10);

__main_textbox9 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox9.name = "__main_textbox9";
__main_textbox9.Left = 95;
__main_textbox9.Top = 138;
__main_textbox9.Width = 120;
__main_textbox9.Text = "";
__main_textbox9.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox9.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox9.Enabled = true;
__main_textbox9.Visible = true;
__main_textbox9.Height = 21;
__main_textbox9.Font = new System.Drawing.Font(__main_textbox9.Font.Name, 9f, __main_textbox9.Font.Style);
__main_textbox9.multiline = false;
__main_textbox9.AddEvents();
__main_form2.Controls.Add(__main_textbox9);
htControls.Add("__main_textbox9", __main_textbox9);

__main_label17 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label17.name = "__main_label17";
__main_label17.Left = 30;
__main_label17.Top = 160;
__main_label17.Width = 65;
__main_label17.Height = 20;
__main_label17.Text = "- heslo";
__main_label17.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label17.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label17.Enabled = true;
__main_label17.Visible = true;
__main_label17.Transparent = false;
__main_label17.Font = new System.Drawing.Font(__main_label17.Font.Name, 9f, __main_label17.Font.Style);
__main_form2.Controls.Add(__main_label17);
htControls.Add("__main_label17", __main_label17);

__main_label16 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label16.name = "__main_label16";
__main_label16.Left = 30;
__main_label16.Top = 141;
__main_label16.Width = 65;
__main_label16.Height = 20;
__main_label16.Text = "- už. jméno";
__main_label16.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label16.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label16.Enabled = true;
__main_label16.Visible = true;
__main_label16.Transparent = false;
__main_label16.Font = new System.Drawing.Font(__main_label16.Font.Name, 9f, __main_label16.Font.Style);
__main_form2.Controls.Add(__main_label16);
htControls.Add("__main_label16", __main_label16);

__main_label15 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label15.name = "__main_label15";
__main_label15.Left = 5;
__main_label15.Top = 122;
__main_label15.Width = 80;
__main_label15.Height = 20;
__main_label15.Text = "sms.sluzba.cz";
__main_label15.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label15.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label15.Enabled = true;
__main_label15.Visible = true;
__main_label15.Transparent = false;
__main_label15.Font = new System.Drawing.Font(__main_label15.Font.Name, 9f, __main_label15.Font.Style);
__main_form2.Controls.Add(__main_label15);
htControls.Add("__main_label15", __main_label15);

__main_label10 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label10.name = "__main_label10";
__main_label10.Left = 30;
__main_label10.Top = 103;
__main_label10.Width = 65;
__main_label10.Height = 20;
__main_label10.Text = "- doručenka";
__main_label10.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label10.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label10.Enabled = true;
__main_label10.Visible = true;
__main_label10.Transparent = false;
__main_label10.Font = new System.Drawing.Font(__main_label10.Font.Name, 9f, __main_label10.Font.Style);
__main_form2.Controls.Add(__main_label10);
htControls.Add("__main_label10", __main_label10);

// Delivery-report selector; its items are added in __main_app_start, not here.
__main_combobox1 = new Dbasic.EnhancedControls.CEnhancedCombo(this);
__main_combobox1.name = "__main_combobox1";
__main_combobox1.Left = 95;
__main_combobox1.Top = 100;
__main_combobox1.Width = 120;
__main_combobox1.Height = 21;
__main_combobox1.Text = "";
__main_combobox1.BackColor = System.Drawing.Color.FromArgb(-1);
__main_combobox1.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_combobox1.Enabled = true;
__main_combobox1.Visible = true;
__main_combobox1.Font = new System.Drawing.Font(__main_combobox1.Font.Name, 9f, __main_combobox1.Font.Style);
__main_form2.Controls.Add(__main_combobox1);
htControls.Add("__main_combobox1", __main_combobox1);
// For combo boxes, AddEvents runs after the control is added to its form and registered, unlike
// text boxes.
__main_combobox1.AddEvents();

__main_textbox8 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox8.name = "__main_textbox8";
__main_textbox8.Left = 95;
__main_textbox8.Top = 81;
__main_textbox8.Width = 120;
__main_textbox8.Text = "";
__main_textbox8.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox8.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox8.Enabled = true;
__main_textbox8.Visible = true;
__main_textbox8.Height = 21;
__main_textbox8.Font = new System.Drawing.Font(__main_textbox8.Font.Name, 9f, __main_textbox8.Font.Style);
__main_textbox8.multiline = false;
__main_textbox8.AddEvents();
__main_form2.Controls.Add(__main_textbox8);
htControls.Add("__main_textbox8", __main_textbox8);

__main_textbox7 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox7.name = "__main_textbox7";
__main_textbox7.Left = 95;
__main_textbox7.Top = 62;
__main_textbox7.Width = 120;
__main_textbox7.Text = "";
__main_textbox7.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox7.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox7.Enabled = true;
__main_textbox7.Visible = true;
__main_textbox7.Height = 21;
__main_textbox7.Font = new System.Drawing.Font(__main_textbox7.Font.Name, 9f, __main_textbox7.Font.Style);
__main_textbox7.multiline = false;
__main_textbox7.AddEvents();
__main_form2.Controls.Add(__main_textbox7);
htControls.Add("__main_textbox7", __main_textbox7);

__main_textbox6 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox6.name = "__main_textbox6";
__main_textbox6.Left = 95;
__main_textbox6.Top = 24;
__main_textbox6.Width = 135;
__main_textbox6.Text = "";
__main_textbox6.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox6.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox6.Enabled = true;
__main_textbox6.Visible = true;
__main_textbox6.Height = 21;
__main_textbox6.Font = new System.Drawing.Font(__main_textbox6.Font.Name, 9f, __main_textbox6.Font.Style);
__main_textbox6.multiline = false;
__main_textbox6.AddEvents();
__main_form2.Controls.Add(__main_textbox6);
htControls.Add("__main_textbox6", __main_textbox6);

__main_textbox5 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox5.name = "__main_textbox5";
__main_textbox5.Left = 95;
__main_textbox5.Top = 5;
__main_textbox5.Width = 100;
__main_textbox5.Text = "";
__main_textbox5.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox5.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox5.Enabled = true;
__main_textbox5.Visible = true;
__main_textbox5.Height = 21;
__main_textbox5.Font = new System.Drawing.Font(__main_textbox5.Font.Name, 9f, __main_textbox5.Font.Style);
__main_textbox5.multiline = false;
__main_textbox5.AddEvents();
__main_form2.Controls.Add(__main_textbox5);
htControls.Add("__main_textbox5", __main_textbox5);

__main_label8 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label8.name = "__main_label8";
__main_label8.Left = 30;
__main_label8.Top = 84;
__main_label8.Width = 65;
__main_label8.Height = 20;
__main_label8.Text = "- heslo";
__main_label8.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label8.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label8.Enabled = true;
__main_label8.Visible = true;
__main_label8.Transparent = false;
__main_label8.Font = new System.Drawing.Font(__main_label8.Font.Name, 9f, __main_label8.Font.Style);
__main_form2.Controls.Add(__main_label8);
htControls.Add("__main_label8", __main_label8);

__main_label7 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label7.name = "__main_label7";
__main_label7.Left = 30;
__main_label7.Top = 65;
__main_label7.Width = 65;
__main_label7.Height = 20;
__main_label7.Text = "- už. jméno";
__main_label7.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label7.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label7.Enabled = true;
__main_label7.Visible = true;
__main_label7.Transparent = false;
__main_label7.Font = new System.Drawing.Font(__main_label7.Font.Name, 9f, __main_label7.Font.Style);
__main_form2.Controls.Add(__main_label7);
htControls.Add("__main_label7", __main_label7);

__main_label6 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label6.name = "__main_label6";
__main_label6.Left = 5;
__main_label6.Top = 46;
__main_label6.Width = 60;
__main_label6.Height = 20;
__main_label6.Text = "T-mobile:";
__main_label6.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label6.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label6.Enabled = true;
__main_label6.Visible = true;
__main_label6.Transparent = false;
__main_label6.Font = new System.Drawing.Font(__main_label6.Font.Name, 9f, __main_label6.Font.Style);
__main_form2.Controls.Add(__main_label6);
htControls.Add("__main_label6", __main_label6);

__main_label5 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label5.name = "__main_label5";
__main_label5.Left = 5;
__main_label5.Top = 27;
__main_label5.Width = 80;
__main_label5.Height = 20;
__main_label5.Text = "Vlastní e-mail";
__main_label5.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label5.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label5.Enabled = true;
__main_label5.Visible = true;
__main_label5.Transparent = false;
__main_label5.Font = new System.Drawing.Font(__main_label5.Font.Name, 9f, __main_label5.Font.Style);
__main_form2.Controls.Add(__main_label5);
htControls.Add("__main_label5", __main_label5);

__main_label4 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label4.name = "__main_label4";
__main_label4.Left = 5;
__main_label4.Top = 8;
__main_label4.Width = 80;
__main_label4.Height = 20;
__main_label4.Text = "Vlastní číslo";
__main_label4.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label4.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label4.Enabled = true;
__main_label4.Visible = true;
__main_label4.Transparent = false;
__main_label4.Font = new System.Drawing.Font(__main_label4.Font.Name, 9f, __main_label4.Font.Style);
__main_form2.Controls.Add(__main_label4);
htControls.Add("__main_label4", __main_label4);
// Code-entry form: instructions, the box for the code, and the image the bitmap is drawn into.
__main_form4 = new Dbasic.EnhancedControls.CEnhancedForm(this);
__main_form4.name = "__main_form4";
__main_form4.Text = "Piktogram";
__main_form4.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_form4.graphics.FillRectangle( new System.Drawing.SolidBrush(__main_form4.BackColor), 0, 0, __main_form4.Width, __main_form4.Height);
__main_form4.AddEvents();
htControls.Add("__main_form4", __main_form4);

__main_label18 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label18.name = "__main_label18";
__main_label18.Left = 20;
__main_label18.Top = 40;
__main_label18.Width = 110;
__main_label18.Height = 25;
__main_label18.Text = "opište kód z obrázku";
__main_label18.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label18.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label18.Enabled = true;
__main_label18.Visible = true;
__main_label18.Transparent = false;
__main_label18.Font = new System.Drawing.Font(__main_label18.Font.Name, 9f, __main_label18.Font.Style);
__main_form4.Controls.Add(__main_label18);
htControls.Add("__main_label18", __main_label18);

__main_textbox1 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox1.name = "__main_textbox1";
__main_textbox1.Left = 20;
__main_textbox1.Top = 10;
__main_textbox1.Width = 200;
__main_textbox1.Text = "";
__main_textbox1.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox1.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox1.Enabled = true;
__main_textbox1.Visible = true;
__main_textbox1.Height = 21;
__main_textbox1.Font = new System.Drawing.Font(__main_textbox1.Font.Name, 9f, __main_textbox1.Font.Style);
__main_textbox1.multiline = false;
__main_textbox1.AddEvents();
__main_form4.Controls.Add(__main_textbox1);
htControls.Add("__main_textbox1", __main_textbox1);

// Image control whose size, divided by fixX/fixY, sets the bitmap size in __main_poslat_click.
__main_image1 = new Dbasic.EnhancedControls.CEnhancedImage(this);
__main_image1.name = "__main_image1";
__main_image1.Left = 20;
__main_image1.Top = 70;
__main_image1.Width = 200;
__main_image1.Height = 60;
__main_image1.BackColor = System.Drawing.Color.FromArgb(-986896);
__main_image1.Enabled = true;
__main_image1.Visible = true;
// The image is stretched to the control's size.
__main_image1.MyImageMode="cStretchImage";
__main_image1.AddEvents();
__main_form4.Controls.Add(__main_image1);
htControls.Add("__main_image1", __main_image1);
// Activation form: device ID, derived device code, code entry and status.
__main_form5 = new Dbasic.EnhancedControls.CEnhancedForm(this);
__main_form5.name = "__main_form5";
__main_form5.Text = "Aktivace";
__main_form5.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_form5.graphics.FillRectangle( new System.Drawing.SolidBrush(__main_form5.BackColor), 0, 0, __main_form5.Width, __main_form5.Height);
__main_form5.AddEvents();
htControls.Add("__main_form5", __main_form5);

__main_label13 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label13.name = "__main_label13";
__main_label13.Left = 10;
__main_label13.Top = 197;
__main_label13.Width = 225;
__main_label13.Height = 45;
__main_label13.Text = "Službu technicky zajišťuje Provozovatel s.r.o., cena SMS je 36 Kč vč. DPH, infolinka info@sms-provider.example";
__main_label13.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label13.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label13.Enabled = true;
__main_label13.Visible = true;
__main_label13.Transparent = false;
__main_label13.Font = new System.Drawing.Font(__main_label13.Font.Name, 9f, __main_label13.Font.Style);
__main_form5.Controls.Add(__main_label13);
htControls.Add("__main_label13", __main_label13);

__main_label12 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label12.name = "__main_label12";
__main_label12.Left = 10;
__main_label12.Top = 150;
__main_label12.Width = 225;
__main_label12.Height = 45;
__main_label12.Text = "Pro získání aktivačního kódu odešlete sms zprávu s vaším Dev_ID ve tvaru:           CODE 90561 Dev_ID na číslo 9079930.";
__main_label12.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label12.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label12.Enabled = true;
__main_label12.Visible = true;
__main_label12.Transparent = false;
__main_label12.Font = new System.Drawing.Font(__main_label12.Font.Name, 9f, __main_label12.Font.Style);
__main_form5.Controls.Add(__main_label12);
htControls.Add("__main_label12", __main_label12);

__main_label25 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label25.name = "__main_label25";
__main_label25.Left = 100;
__main_label25.Top = 125;
__main_label25.Width = 131;
__main_label25.Height = 20;
__main_label25.Text = "demoverze";
__main_label25.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label25.ForeColor = System.Drawing.Color.FromArgb(-468992);
__main_label25.Enabled = true;
__main_label25.Visible = true;
__main_label25.Transparent = false;
__main_label25.Font = new System.Drawing.Font(__main_label25.Font.Name, 10f, __main_label25.Font.Style);
__main_form5.Controls.Add(__main_label25);
htControls.Add("__main_label25", __main_label25);

__main_label24 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label24.name = "__main_label24";
__main_label24.Left = 10;
__main_label24.Top = 125;
__main_label24.Width = 88;
__main_label24.Height = 20;
__main_label24.Text = "status";
__main_label24.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label24.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label24.Enabled = true;
__main_label24.Visible = true;
__main_label24.Transparent = false;
__main_label24.Font = new System.Drawing.Font(__main_label24.Font.Name, 10f, __main_label24.Font.Style);
__main_form5.Controls.Add(__main_label24);
htControls.Add("__main_label24", __main_label24);

__main_label23 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label23.name = "__main_label23";
__main_label23.Left = 10;
__main_label23.Top = 60;
__main_label23.Width = 87;
__main_label23.Height = 20;
__main_label23.Text = "Aktivační kód";
__main_label23.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label23.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label23.Enabled = true;
__main_label23.Visible = true;
__main_label23.Transparent = false;
__main_label23.Font = new System.Drawing.Font(__main_label23.Font.Name, 10f, __main_label23.Font.Style);
__main_form5.Controls.Add(__main_label23);
htControls.Add("__main_label23", __main_label23);

__main_label22 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label22.name = "__main_label22";
__main_label22.Left = 100;
__main_label22.Top = 35;
__main_label22.Width = 130;
__main_label22.Height = 20;
__main_label22.Text = "ID přístroje";
__main_label22.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label22.ForeColor = System.Drawing.Color.FromArgb(-468992);
__main_label22.Enabled = true;
__main_label22.Visible = true;
__main_label22.Transparent = false;
__main_label22.Font = new System.Drawing.Font(__main_label22.Font.Name, 10f, __main_label22.Font.Style);
__main_form5.Controls.Add(__main_label22);
htControls.Add("__main_label22", __main_label22);

// Box for the six-digit code that __main_btn14_click splits into three bytes.
__main_textbox11 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox11.name = "__main_textbox11";
__main_textbox11.Left = 100;
__main_textbox11.Top = 56;
__main_textbox11.Width = 100;
// This hint text is replaced with "000000" during __main_app_start.
__main_textbox11.Text = "zadejte kód";
__main_textbox11.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox11.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox11.Enabled = true;
__main_textbox11.Visible = true;
__main_textbox11.Height = 24;
__main_textbox11.Font = new System.Drawing.Font(__main_textbox11.Font.Name, 10f, __main_textbox11.Font.Style);
__main_textbox11.multiline = false;
__main_textbox11.AddEvents();
__main_form5.Controls.Add(__main_textbox11);
htControls.Add("__main_textbox11", __main_textbox11);

__main_label21 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label21.name = "__main_label21";
__main_label21.Left = 10;
__main_label21.Top = 35;
__main_label21.Width = 85;
__main_label21.Height = 20;
__main_label21.Text = "Dev_ID";
__main_label21.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label21.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label21.Enabled = true;
__main_label21.Visible = true;
__main_label21.Transparent = false;
__main_label21.Font = new System.Drawing.Font(__main_label21.Font.Name, 10f, __main_label21.Font.Style);
__main_form5.Controls.Add(__main_label21);
htControls.Add("__main_label21", __main_label21);

__main_label20 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label20.name = "__main_label20";
__main_label20.Left = 100;
__main_label20.Top = 10;
__main_label20.Width = 130;
__main_label20.Height = 20;
__main_label20.Text = "imei číslo";
__main_label20.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label20.ForeColor = System.Drawing.Color.FromArgb(-468992);
__main_label20.Enabled = true;
__main_label20.Visible = true;
__main_label20.Transparent = false;
__main_label20.Font = new System.Drawing.Font(__main_label20.Font.Name, 10f, __main_label20.Font.Style);
__main_form5.Controls.Add(__main_label20);
htControls.Add("__main_label20", __main_label20);

__main_label19 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label19.name = "__main_label19";
__main_label19.Left = 10;
__main_label19.Top = 10;
__main_label19.Width = 85;
__main_label19.Height = 20;
__main_label19.Text = "IMEI";
__main_label19.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label19.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label19.Enabled = true;
__main_label19.Visible = true;
__main_label19.Transparent = false;
__main_label19.Font = new System.Drawing.Font(__main_label19.Font.Name, 10f, __main_label19.Font.Style);
__main_form5.Controls.Add(__main_label19);
htControls.Add("__main_label19", __main_label19);
// Main form with recipient, message, mode selector, counters and status box.
__main_form1 = new Dbasic.EnhancedControls.CEnhancedForm(this);
__main_form1.name = "__main_form1";
__main_form1.Text = "Form1";
__main_form1.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_form1.graphics.FillRectangle( new System.Drawing.SolidBrush(__main_form1.BackColor), 0, 0, __main_form1.Width, __main_form1.Height);
__main_form1.AddEvents();
htControls.Add("__main_form1", __main_form1);

// Small button that resets the first counter through __main_button1_click.
__main_button1 = new Dbasic.EnhancedControls.CEnhancedButton(this);
__main_button1.name = "__main_button1";
__main_button1.Left = 73;
__main_button1.Top = 206;
__main_button1.Width = 13;
__main_button1.Height = 15;
__main_button1.Text = "R";
__main_button1.BackColor = System.Drawing.Color.FromArgb(-2830136);
__main_button1.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_button1.Enabled = true;
__main_button1.Visible = true;
__main_button1.Font = new System.Drawing.Font(__main_button1.Font.Name, 9f, __main_button1.Font.Style);
__main_button1.AddEvents();
__main_form1.Controls.Add(__main_button1);
htControls.Add("__main_button1", __main_button1);

__main_label31 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label31.name = "__main_label31";
__main_label31.Left = 177;
__main_label31.Top = 205;
__main_label31.Width = 60;
__main_label31.Height = 15;
// Placeholder text, overwritten with the stored counters in __main_app_start.
__main_label31.Text = "333/9999";
__main_label31.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label31.ForeColor = System.Drawing.Color.FromArgb(-468992);
__main_label31.Enabled = true;
__main_label31.Visible = true;
__main_label31.Transparent = false;
__main_label31.Font = new System.Drawing.Font(__main_label31.Font.Name, 10f, __main_label31.Font.Style);
__main_form1.Controls.Add(__main_label31);
htControls.Add("__main_label31", __main_label31);

__main_label30 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label30.name = "__main_label30";
__main_label30.Left = 88;
__main_label30.Top = 205;
__main_label30.Width = 86;
__main_label30.Height = 15;
__main_label30.Text = "počítadlo sms:";
__main_label30.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label30.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label30.Enabled = true;
__main_label30.Visible = true;
__main_label30.Transparent = false;
__main_label30.Font = new System.Drawing.Font(__main_label30.Font.Name, 10f, __main_label30.Font.Style);
__main_form1.Controls.Add(__main_label30);
htControls.Add("__main_label30", __main_label30);

__main_label14 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label14.name = "__main_label14";
__main_label14.Left = 50;
__main_label14.Top = 110;
__main_label14.Width = 65;
__main_label14.Height = 15;
__main_label14.Text = "odeslání v";
__main_label14.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label14.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label14.Enabled = true;
__main_label14.Visible = false;
__main_label14.Transparent = false;
__main_label14.Font = new System.Drawing.Font(__main_label14.Font.Name, 10f, __main_label14.Font.Style);
__main_form1.Controls.Add(__main_label14);
htControls.Add("__main_label14", __main_label14);

// Extra row for modes 2 and 3, hidden until the selection handler shows it.
__main_textbox12 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox12.name = "__main_textbox12";
__main_textbox12.Left = 115;
__main_textbox12.Top = 105;
__main_textbox12.Width = 120;
__main_textbox12.Text = "TextBox12";
__main_textbox12.BackColor = System.Drawing.Color.FromArgb(-4934476);
__main_textbox12.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox12.Enabled = true;
__main_textbox12.Visible = false;
__main_textbox12.Height = 24;
__main_textbox12.Font = new System.Drawing.Font(__main_textbox12.Font.Name, 10f, __main_textbox12.Font.Style);
__main_textbox12.multiline = false;
__main_textbox12.AddEvents();
__main_form1.Controls.Add(__main_textbox12);
htControls.Add("__main_textbox12", __main_textbox12);

// Created disabled with a 25000 ms interval; __main_app_start sets its real interval and enables
// it.
__main_timer2 = new Dbasic.EnhancedControls.CEnhancedTimer(this);
__main_timer2.name = "__main_timer2";
__main_timer2.Enabled = false;
// Overwritten by __main_app_start, so this value is never used while the timer runs.
__main_timer2.Interval = 25000;
__main_timer2.AddEvents();
htControls.Add("__main_timer2", __main_timer2);

// Mode selector; its item order defines mode numbers 0–3 for __main_poslat_click and the selection
// handler.
__main_combobox2 = new Dbasic.EnhancedControls.CEnhancedCombo(this);
__main_combobox2.name = "__main_combobox2";
__main_combobox2.Left = 122;
__main_combobox2.Top = 140;
__main_combobox2.Width = 113;
__main_combobox2.Height = 24;
__main_combobox2.Text = "";
__main_combobox2.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_combobox2.ForeColor = System.Drawing.Color.FromArgb(-468992);
__main_combobox2.Enabled = true;
__main_combobox2.Visible = true;
__main_combobox2.Font = new System.Drawing.Font(__main_combobox2.Font.Name, 10f, __main_combobox2.Font.Style);
// Index 0 is the first item, the default mode after every finished send.
__main_combobox2.Items.Add("standardní sms ");
__main_combobox2.Items.Add("volná brána TM");
__main_combobox2.Items.Add("aprilová sms");
__main_combobox2.Items.Add("sms.sluzba.cz");
__main_form1.Controls.Add(__main_combobox2);
htControls.Add("__main_combobox2", __main_combobox2);
// Events are hooked after the items are added.
__main_combobox2.AddEvents();

// Character-counter timer, also created disabled; __main_app_start sets its interval to 1000 and
// enables it.
__main_timer1 = new Dbasic.EnhancedControls.CEnhancedTimer(this);
__main_timer1.name = "__main_timer1";
__main_timer1.Enabled = false;
__main_timer1.Interval = 500;
__main_timer1.AddEvents();
htControls.Add("__main_timer1", __main_timer1);

// Contact-name label, hidden by __main_app_start until a contact is chosen.
__main_label9 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label9.name = "__main_label9";
__main_label9.Left = 130;
__main_label9.Top = 27;
__main_label9.Width = 110;
__main_label9.Height = 16;
__main_label9.Text = "jmeno prijmeni";
__main_label9.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label9.ForeColor = System.Drawing.Color.FromArgb(-468992);
__main_label9.Enabled = true;
__main_label9.Visible = true;
__main_label9.Transparent = false;
__main_label9.Font = new System.Drawing.Font(__main_label9.Font.Name, 9f, __main_label9.Font.Style);
__main_form1.Controls.Add(__main_label9);
htControls.Add("__main_label9", __main_label9);

__main_label1 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label1.name = "__main_label1";
__main_label1.Left = 5;
__main_label1.Top = 205;
__main_label1.Width = 50;
__main_label1.Height = 15;
__main_label1.Text = "info";
__main_label1.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label1.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label1.Enabled = true;
__main_label1.Visible = true;
__main_label1.Transparent = false;
__main_label1.Font = new System.Drawing.Font(__main_label1.Font.Name, 10f, __main_label1.Font.Style);
__main_form1.Controls.Add(__main_label1);
htControls.Add("__main_label1", __main_label1);

// Multiline status box for reply texts and the mode-2 confirmation; tapping it clears it.
__main_textbox4 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox4.name = "__main_textbox4";
__main_textbox4.Left = 5;
__main_textbox4.Top = 220;
__main_textbox4.Width = 230;
__main_textbox4.Text = "";
__main_textbox4.BackColor = System.Drawing.Color.FromArgb(-10526881);
__main_textbox4.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_textbox4.Enabled = true;
__main_textbox4.Visible = true;
__main_textbox4.Height = 45;
__main_textbox4.Font = new System.Drawing.Font(__main_textbox4.Font.Name, 9f, __main_textbox4.Font.Style);
// Multiline, so long reply texts can wrap.
__main_textbox4.multiline = true;
__main_textbox4.AddEvents();
__main_form1.Controls.Add(__main_textbox4);
htControls.Add("__main_textbox4", __main_textbox4);

// Message text box; its text goes through __main_diakr before any send.
__main_textbox3 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox3.name = "__main_textbox3";
__main_textbox3.Left = 5;
__main_textbox3.Top = 43;
__main_textbox3.Width = 230;
__main_textbox3.Text = "";
__main_textbox3.BackColor = System.Drawing.Color.FromArgb(-4934476);
__main_textbox3.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox3.Enabled = true;
__main_textbox3.Visible = true;
__main_textbox3.Height = 60;
__main_textbox3.Font = new System.Drawing.Font(__main_textbox3.Font.Name, 12f, __main_textbox3.Font.Style);
__main_textbox3.multiline = true;
__main_textbox3.AddEvents();
__main_form1.Controls.Add(__main_textbox3);
htControls.Add("__main_textbox3", __main_textbox3);

__main_label3 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label3.name = "__main_label3";
__main_label3.Left = 5;
__main_label3.Top = 28;
__main_label3.Width = 100;
__main_label3.Height = 15;
__main_label3.Text = "sms text";
__main_label3.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label3.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label3.Enabled = true;
__main_label3.Visible = true;
__main_label3.Transparent = false;
__main_label3.Font = new System.Drawing.Font(__main_label3.Font.Name, 10f, __main_label3.Font.Style);
__main_form1.Controls.Add(__main_label3);
htControls.Add("__main_label3", __main_label3);

// Recipient box; __main_btn5_click fills it with the last nine digits of a contact's number.
__main_textbox2 = new Dbasic.EnhancedControls.CEnhancedTextBox(this);
__main_textbox2.name = "__main_textbox2";
__main_textbox2.Left = 60;
__main_textbox2.Top = 5;
__main_textbox2.Width = 115;
__main_textbox2.Text = "";
__main_textbox2.BackColor = System.Drawing.Color.FromArgb(-1);
__main_textbox2.ForeColor = System.Drawing.Color.FromArgb(-16777216);
__main_textbox2.Enabled = true;
__main_textbox2.Visible = true;
__main_textbox2.Height = 21;
__main_textbox2.Font = new System.Drawing.Font(__main_textbox2.Font.Name, 9f, __main_textbox2.Font.Style);
__main_textbox2.multiline = false;
__main_textbox2.AddEvents();
__main_form1.Controls.Add(__main_textbox2);
htControls.Add("__main_textbox2", __main_textbox2);

__main_label2 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label2.name = "__main_label2";
__main_label2.Left = 5;
__main_label2.Top = 6;
__main_label2.Width = 53;
__main_label2.Height = 20;
__main_label2.Text = "příjemce";
__main_label2.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label2.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label2.Enabled = true;
__main_label2.Visible = true;
__main_label2.Transparent = false;
__main_label2.Font = new System.Drawing.Font(__main_label2.Font.Name, 10f, __main_label2.Font.Style);
__main_form1.Controls.Add(__main_label2);
htControls.Add("__main_label2", __main_label2);
// About form with the client label and description text.
__main_form6 = new Dbasic.EnhancedControls.CEnhancedForm(this);
__main_form6.name = "__main_form6";
__main_form6.Text = "Form6";
__main_form6.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_form6.graphics.FillRectangle( new System.Drawing.SolidBrush(__main_form6.BackColor), 0, 0, __main_form6.Width, __main_form6.Height);
__main_form6.AddEvents();
htControls.Add("__main_form6", __main_form6);

// Its text is sent as the cli field in every POST from __main_poslat_click, so changing it changes
// what the gateway receives.
__main_label11 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label11.name = "__main_label11";
__main_label11.Left = 5;
__main_label11.Top = 10;
__main_label11.Width = 130;
__main_label11.Height = 27;
__main_label11.Text = "1.02.08WM";
__main_label11.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label11.ForeColor = System.Drawing.Color.FromArgb(-468992);
__main_label11.Enabled = true;
__main_label11.Visible = true;
__main_label11.Transparent = false;
__main_label11.Font = new System.Drawing.Font(__main_label11.Font.Name, 10f, __main_label11.Font.Style);
__main_form6.Controls.Add(__main_label11);
htControls.Add("__main_label11", __main_label11);

__main_label26 = new Dbasic.EnhancedControls.CEnhancedLabel(this);
__main_label26.name = "__main_label26";
__main_label26.Left = 5;
__main_label26.Top = 45;
__main_label26.Width = 230;
__main_label26.Height = 155;
__main_label26.Text = "Tento program je určen pro odesilání sms zpráv přes brány operátorů. Demoverze neumožňuje použití adresáře Outlooku. Zakoupením plné verze podpoříte další vývoj aplikace. Více informací na www.sms-gateway.example Copyright by author@mail.example ";
__main_label26.BackColor = System.Drawing.Color.FromArgb(-13158601);
__main_label26.ForeColor = System.Drawing.Color.FromArgb(-5197648);
__main_label26.Enabled = true;
__main_label26.Visible = true;
__main_label26.Transparent = false;
__main_label26.Font = new System.Drawing.Font(__main_label26.Font.Name, 10f, __main_label26.Font.Style);
__main_form6.Controls.Add(__main_label26);
htControls.Add("__main_label26", __main_label26);
}
	}
}
