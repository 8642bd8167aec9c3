// Stand-in for the phone's data switch (switcher.exe -gprsoff turns the data connection off): the phone's radio
// is a device, so this only says what it was asked.
using System;

static class Switcher
{
	static void Main(string[] args)
	{
		Console.WriteLine("switcher " + string.Join(" ", args));
	}
}
