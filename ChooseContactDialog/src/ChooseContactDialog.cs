using System;

namespace ChooseContactDialog
{
	// Wrapper for Microsoft.WindowsMobile.Forms.ChooseContactDialog to provide a simple API
	// as WindowsCE doesn't support overloading, which ChooseContactDialog obviously relies on
	public class ChooseContactDialog : IDisposable
	{
		Microsoft.WindowsMobile.Forms.ChooseContactDialog dlg;
		/// <summary>
		/// Holds only the last assigned names; this property has no getter.
		/// </summary>
		string[] requiredproperties = new string[0];

		public ChooseContactDialog() 
		{	
			dlg = new Microsoft.WindowsMobile.Forms.ChooseContactDialog();
		}

		// Show DialogResult.OK = 1, DialogResult.Cancel = 2
		public int Show()
		{
			return (int) dlg.ShowDialog();
		}

		// Only Allow selection of a property
		public bool ChooseProperty
		{
			get { return dlg.ChoosePropertyOnly; }
			// Keeps the two modes mutually exclusive: enabling property selection always clears
			// whole-contact selection, and disabling it restores it.
			set { dlg.ChoosePropertyOnly = value; dlg.ChooseContactOnly = !value; }
		}

		public string ChoosePropertyText
		{
			get { return dlg.ChoosePropertyText; }
			set { dlg.ChoosePropertyText = value; }
		}

		public double DllVersion
		{
			get { return 1.1; }
		}

		public bool HideNew 
		{
			get { return dlg.HideNew; }
			set { dlg.HideNew = value; }
		}

		public string IncrementalFilter 
		{
			get { return dlg.IncrementalFilter; }
			set { dlg.IncrementalFilter = value; }
		}

		// Allow property array from C#
		public string[] RequiredProperties 
		{
			set {
				requiredproperties = value;
				// An empty array clears the requirement, while a null value throws here.
				Microsoft.WindowsMobile.PocketOutlook.ContactProperty[] convval = new Microsoft.WindowsMobile.PocketOutlook.ContactProperty[this.requiredproperties.Length];
				for(int i=0; i < this.requiredproperties.Length; i++) {
					// Names are matched case-insensitively, so "mobiletelephonenumber" works. An
					// unknown name throws, leaving the dialog's required properties unchanged.
					convval[i] = (Microsoft.WindowsMobile.PocketOutlook.ContactProperty)System.Enum.Parse(typeof(Microsoft.WindowsMobile.PocketOutlook.ContactProperty),this.requiredproperties[i], true);
				}
				this.dlg.RequiredProperties = convval;
			}
		}

		public string RestrictContacts 
		{
			get { return dlg.RestrictContacts; }
			set { dlg.RestrictContacts = value; }
		}
		public object SelectedContact 
		{
			get { return dlg.SelectedContact; }
			// The cast throws unless the value is a Pocket Outlook Contact or null.
			set { dlg.SelectedContact = (Microsoft.WindowsMobile.PocketOutlook.Contact) value; }
		}
		public string SelectedContactName
		{
			get { return dlg.SelectedContactName; }
		}
		public string SelectedProperty 
		{
			// Returns the enum member name, e.g. "Email1Address", matching the names
			// RequiredProperties accepts.
			get { return dlg.SelectedProperty.ToString(); }
		}
		public string SelectedPropertyValue
		{
			get { return dlg.SelectedPropertyValue; }
		}
		public string Title
		{
			get { return dlg.Title; }
			set { dlg.Title = value; } 
		}

		// Still treated as .NET, so must include this so IronPython deconstructs the
		// native CF wrapper dll.
		public void Dispose()
		{
			// Disposes the wrapped dialog and drops the reference.
			if (dlg != null) dlg.Dispose();
			dlg = null;
		}
	}
}
