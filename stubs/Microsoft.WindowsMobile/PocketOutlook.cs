// Stand-in for Microsoft.WindowsMobile.PocketOutlook, the phone's contact store: contacts are read from
// a plain data file, named by the environment variable POOM_CONTACTS (default: contacts.txt beside this
// assembly). Its first line names the columns (FileAs and ContactProperty names), separated by ';'.
using System;
using System.Collections.Generic;
using System.IO;

namespace Microsoft.WindowsMobile.PocketOutlook
{
	public enum ContactProperty
	{
		MobileTelephoneNumber,
		HomeTelephoneNumber,
		BusinessTelephoneNumber,
		Email1Address
	}

	public class Contact
	{
		readonly Dictionary<string, string> values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

		public string FileAs
		{
			get { return this["FileAs"]; }
			set { values["FileAs"] = value; }
		}

		public string this[string column]
		{
			get { string v; return values.TryGetValue(column, out v) ? v : ""; }
		}

		public string this[ContactProperty property]
		{
			get { return this[property.ToString()]; }
		}

		public static List<Contact> Load()
		{
			string file = Environment.GetEnvironmentVariable("POOM_CONTACTS");
			if (string.IsNullOrEmpty(file))
				file = Path.Combine(Path.GetDirectoryName(typeof(Contact).Assembly.Location), "contacts.txt");
			var contacts = new List<Contact>();
			if (!File.Exists(file)) return contacts;
			string[] lines = File.ReadAllLines(file);
			string[] columns = lines.Length > 0 ? lines[0].Split(';') : new string[0];
			for (int i = 1; i < lines.Length; i++)
			{
				if (lines[i].Trim() == "") continue;
				string[] cells = lines[i].Split(';');
				var c = new Contact();
				for (int k = 0; k < columns.Length && k < cells.Length; k++)
					c.values[columns[k].Trim()] = cells[k].Trim();
				contacts.Add(c);
			}
			return contacts;
		}
	}
}
