// Stand-in for Microsoft.WindowsMobile.Forms.ChooseContactDialog, the phone's contact chooser: a Windows
// Forms dialog over the contacts of the PocketOutlook stand-in. The user picks a contact and, where a
// property is to be chosen, one of its RequiredProperties that holds a value.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.WindowsMobile.PocketOutlook;

namespace Microsoft.WindowsMobile.Forms
{
	public class ChooseContactDialog : System.ComponentModel.Component
	{
		public bool ChooseContactOnly { get; set; }
		public bool ChoosePropertyOnly { get; set; }
		public string ChoosePropertyText { get; set; } = "Choose a property";
		public bool HideNew { get; set; }
		public string IncrementalFilter { get; set; } = "";
		public ContactProperty[] RequiredProperties { get; set; } = new ContactProperty[0];
		// Terms such as [Email1Address] <> "" or [FileAs] = "Jana", joined by AND.
		public string RestrictContacts { get; set; } = "";
		public Contact SelectedContact { get; set; }
		public string SelectedContactName { get; private set; }
		public ContactProperty SelectedProperty { get; private set; }
		public string SelectedPropertyValue { get; private set; }
		public string Title { get; set; } = "Contacts";

		public DialogResult ShowDialog()
		{
			List<Contact> contacts = Contact.Load().Where(Allowed).ToList();
			bool propertyPage = ChoosePropertyOnly || (!ChooseContactOnly && RequiredProperties.Length > 0);
			Contact chosen = null;
			var shown = new List<object>();

			var form = new Form { Text = Title, Width = 240, Height = 300, StartPosition = FormStartPosition.CenterScreen };
			var filter = new TextBox { Name = "filter", Text = IncrementalFilter, Dock = DockStyle.Top };
			var caption = new Label { Name = "caption", Text = "", Dock = DockStyle.Top, Visible = false };
			var list = new ListBox { Name = "list", Dock = DockStyle.Fill, IntegralHeight = false };
			var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 32 };
			var ok = new Button { Name = "ok", Text = "OK" };
			var cancel = new Button { Name = "cancel", Text = "Cancel", DialogResult = DialogResult.Cancel };
			var add = new Button { Name = "new", Text = "New", Visible = !HideNew };
			buttons.Controls.AddRange(new Control[] { ok, cancel, add });
			form.Controls.AddRange(new Control[] { list, caption, filter, buttons });
			form.CancelButton = cancel;

			Action listContacts = () =>
			{
				shown = contacts.Where(c => c.FileAs.IndexOf(filter.Text, StringComparison.OrdinalIgnoreCase) >= 0).Cast<object>().ToList();
				list.DataSource = null;
				list.DataSource = shown.Select(c => ((Contact)c).FileAs).ToList();
				list.SelectedIndex = shown.Count > 0 ? Math.Max(0, shown.IndexOf(SelectedContact)) : -1;
			};
			filter.TextChanged += (s, e) => { if (chosen == null) listContacts(); };
			add.Click += (s, e) =>
			{
				var c = new Contact { FileAs = filter.Text.Trim() == "" ? "New contact" : filter.Text.Trim() };
				contacts.Add(c);
				SelectedContact = c;
				listContacts();
			};
			EventHandler accept = (s, e) =>
			{
				if (list.SelectedIndex < 0) return;
				if (chosen == null)
				{
					chosen = (Contact)shown[list.SelectedIndex];
					if (!propertyPage) { Finish(chosen, form); return; }
					shown = RequiredProperties.Where(p => chosen[p] != "").Cast<object>().ToList();
					filter.Visible = false;
					caption.Text = ChoosePropertyText;
					caption.Visible = true;
					list.DataSource = null;
					list.DataSource = shown.Select(p => p + ": " + chosen[(ContactProperty)p]).ToList();
					return;
				}
				SelectedProperty = (ContactProperty)shown[list.SelectedIndex];
				SelectedPropertyValue = chosen[SelectedProperty];
				Finish(chosen, form);
			};
			ok.Click += accept;
			list.DoubleClick += accept;
			listContacts();
			using (form) return form.ShowDialog();
		}

		void Finish(Contact chosen, Form form)
		{
			SelectedContact = chosen;
			SelectedContactName = chosen.FileAs;
			form.DialogResult = DialogResult.OK;
		}

		bool Allowed(Contact c)
		{
			if (RequiredProperties.Length > 0 && !RequiredProperties.Any(p => c[p] != "")) return false;
			foreach (System.Text.RegularExpressions.Match term in System.Text.RegularExpressions.Regex.Matches(
				RestrictContacts ?? "", "\\[(\\w+)\\]\\s*(<>|=)\\s*\"([^\"]*)\""))
			{
				bool equal = string.Equals(c[term.Groups[1].Value], term.Groups[3].Value, StringComparison.OrdinalIgnoreCase);
				if (equal != (term.Groups[2].Value == "=")) return false;
			}
			return true;
		}
	}
}
