/*
 * Checks b4p's helper rules without starting the program. Bare builds a b4p without its
 * constructor and sets only the sub table, the control table and the event object that event
 * wiring uses. The tests cover DDouble's power form, numeric sorting, Other's substring clamping
 * and number reading, and how control and library events find their subs by name.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.Serialization;
using System.Windows.Forms;
using Dbasic;
using Dbasic.EnhancedControls;
using Xunit;

namespace Dbasic.Tests
{
	// The rules that the program's subs rest on.
	public class RulesTests
	{
		static b4p Bare()
		{
			// No constructor runs, so only the three fields set below hold values.
			b4p app = (b4p)FormatterServices.GetUninitializedObject(typeof(b4p));
			app.htSubs = new Hashtable();
			app.htControls = new CHtControls();
			app.CEnhancedObject = new CEnhancedObject(app);
			return app;
		}

		[Fact]
		public void PowerFormRaisesToTheExponent()
		{
			double x = 3;
			// The expressions of the activation check.
			Assert.Equal(64 - 81 + 18 + 1, (3 * x - 1) * new DDouble(2) - 9 * (x * new DDouble(2)) + 6 * x + 1);
			// 4 raised to −0.5 is 0.5.
			Assert.Equal(0.5, 4 * new DDouble(-0.5));
		}

		[Fact]
		public void NumbersCompareAsNumbersNotAsText()
		{
			ArrayList values = new ArrayList { "10", "9", "-2.5", "100" };
			// Sorted as text the order would be "-2.5", "10", "100", "9". Compared as numbers, 9
			// comes before 10.
			values.Sort(new CCompareNumbers());
			Assert.Equal(new object[] { "-2.5", "9", "10", "100" }, values.ToArray());
		}

		[Fact]
		public void OtherClampsSubStringsAndReadsEmptyAsZero()
		{
			Other other = new Other(null);
			// Start 2 with length 10 is cut at the string's end. Start -1 with length 2 keeps one
			// character. Start 4 lies past the last character and gives an empty string.
			Assert.Equal("cd", other.SubString("abcd", 2, 10));
			Assert.Equal("a", other.SubString("abcd", -1, 2));
			Assert.Equal("", other.SubString("abcd", 4, 1));
			Assert.Equal(0, other.GetDoubleFromObject(""));
			Assert.Equal(0, other.GetDoubleFromObject(null));
			Assert.Equal(1.5, other.GetDoubleFromObject("1.5"));
		}

		[Fact]
		public void EventsJoinOnlyTheSubsNamedAfterTheControl()
		{
			b4p app = Bare();
			string ran = "";
			app.htSubs["__main_b_click"] = new b4p.del0(() => ran += "b");
			// This sub's name only begins with the button's name, so it must not be joined to the
			// button.
			app.htSubs["__main_bx_click"] = new b4p.del0(() => ran += "bx");
			CEnhancedButton button = new CEnhancedButton(app) { name = "__main_b" };
			button.AddEvents();
			// Raises Click through the protected OnClick, as a real click would.
			typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(button, new object[] { EventArgs.Empty });
			Assert.Equal("b", ran);
		}

		[Fact]
		public void LibraryEventsRunTheSubOfTheObjectsName()
		{
			b4p app = Bare();
			string ran = "";
			app.htSubs["__main_keys_click"] = new b4p.del0(() => ran += "keys");
			Button named = new Button(), unnamed = new Button();
			app.CEnhancedObject.htShemotAzamim[named] = "__main_keys";
			// An object that is not in htShemotAzamim has no name to run a sub by, so nothing
			// runs.
			app.CEnhancedObject.MetapelEruim(unnamed, EventArgs.Empty);
			Assert.Equal("", ran);
			app.CEnhancedObject.MetapelEruim(named, EventArgs.Empty);
			Assert.Equal("keys", ran);
		}
	}
}
