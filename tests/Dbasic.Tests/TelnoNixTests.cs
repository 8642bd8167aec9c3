using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Xunit;

namespace Dbasic.Tests
{
	public class TelnoNixTests
	{
		[Fact]
		public void InfoReturnsTheSixSlotsInTheCodesOrder()
		{
			using (new Phone("PHONE_MANUFACTURER", "Acme", "PHONE_MODEL", "P1", "PHONE_REVISION", "2.0",
				"PHONE_IMEI", "490154203237518", "PHONE_SUBSCRIBER", "+420700000001"))
			{
				var info = (string[])new telnoNix.telnoNix.GetDevice().info();
				Assert.Equal(new[] { "Acme", "P1", "2.0", "+420700000001", "490154203237518", null }, info);
			}
			// A phone without a SIM answers the subscriber number as a field of no bytes.
			using (new Phone("PHONE_SUBSCRIBER", ""))
				Assert.Equal("", ((string[])new telnoNix.telnoNix.GetDevice().info())[3]);
		}

		[Fact]
		public void AnAnswerTooLargeForTheBufferThrowsTheTapiError()
		{
			using (new Phone("PHONE_MODEL", new string('M', 300)))
			{
				var ex = Assert.Throws<Win32Exception>(() => new telnoNix.telnoNix.GetDevice().info());
				Assert.Equal("TAPI Error: 8000004D", ex.Message);
			}
		}

		// Sets the phone's identity for the cellcore stand-in (by libc, as .NET drops an empty variable), and
		// restores it afterwards.
		sealed class Phone : IDisposable
		{
			readonly string[] names;

			[DllImport("libc")]
			static extern int setenv(string name, string value, int overwrite);

			public Phone(params string[] pairs)
			{
				names = new string[pairs.Length / 2];
				for (int i = 0; i < names.Length; i++)
				{
					names[i] = pairs[2 * i];
					setenv(names[i], pairs[2 * i + 1], 1);
				}
			}

			public void Dispose()
			{
				foreach (string name in names) Environment.SetEnvironmentVariable(name, null);
			}
		}
	}
}
