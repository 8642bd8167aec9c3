using System;

namespace Examples
{
	static class Program
	{
		static void Main(string[] args)
		{
			if (args.Length > 0 && args[0] == "contacts")
			{
				// As the program's "...." button does: a contact, then one of its telephone numbers.
				using (var dialog = new ChooseContactDialog.ChooseContactDialog())
				{
					dialog.Title = "Komu";
					Console.WriteLine("contact dialog: " + dialog.Show() + ", " + dialog.SelectedContactName);
					dialog.ChooseProperty = true;
					dialog.RequiredProperties = new[] { "MobileTelephoneNumber", "HomeTelephoneNumber", "BusinessTelephoneNumber" };
					Console.WriteLine("property dialog: " + dialog.Show() + ", " + dialog.SelectedProperty + " = " + dialog.SelectedPropertyValue);
				}
				return;
			}
			string[] info = (string[])new telnoNix.telnoNix.GetDevice().info();
			string[] names = { "manufacturer", "model", "revision", "subscriber number", "serial number (IMEI)", "sixth slot" };
			for (int i = 0; i < info.Length; i++)
				Console.WriteLine(names[i] + ": " + (info[i] ?? "null"));
		}
	}
}
