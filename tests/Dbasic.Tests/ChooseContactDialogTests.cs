/*
 * Tests the contact picker dialog against a temporary contacts file that is named through
 * POOM_CONTACTS, so that Contact.Load reads it. Each test queues with Ui.Answer the clicks that
 * the dialog's modal window will get. The value Show returns tells how the window closed: 1 after
 * OK and 2 after cancel.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace Dbasic.Tests
{
	public class ChooseContactDialogTests : IDisposable
	{
		readonly string file = Path.GetTempFileName();

		public ChooseContactDialogTests()
		{
			// The header row names the columns. Cells left empty between semicolons load as empty
			// strings, which is also what Contact's indexer gives for a column it never read.
			File.WriteAllLines(file, new[] {
				"FileAs;MobileTelephoneNumber;HomeTelephoneNumber;BusinessTelephoneNumber;Email1Address",
				"Adam;+420601000001;;;adam@example.com",
				"Bara;;+420221000002;+420251000003;" });
			Environment.SetEnvironmentVariable("POOM_CONTACTS", file);
		}

		public void Dispose()
		{
			// Clearing the variable sends later Contact.Load calls back to contacts.txt beside the
			// assembly, not to the deleted file.
			Environment.SetEnvironmentVariable("POOM_CONTACTS", null);
			File.Delete(file);
		}

		[Fact]
		public void AChosenContactAndThenItsPropertyAreReadBack()
		{
			using (var dlg = new ChooseContactDialog.ChooseContactDialog())
			{
				Ui.Answer(Ui.Pick(1));
				Assert.Equal(1, dlg.Show());
				Assert.Equal("Bara", dlg.SelectedContactName);
				Assert.NotNull(dlg.SelectedContact);

				dlg.ChooseProperty = true;
				// Names in any letter case are accepted, and SelectedProperty comes back in the
				// enum's own spelling.
				dlg.RequiredProperties = new[] { "mobiletelephonenumber", "BUSINESSTELEPHONENUMBER" };
				// Adam and Bara both hold one of them; Bara answers only her business number.
				Ui.Answer(Ui.Pick(1), Ui.Pick(0));
				Assert.Equal(1, dlg.Show());
				Assert.Equal("BusinessTelephoneNumber", dlg.SelectedProperty);
				Assert.Equal("+420251000003", dlg.SelectedPropertyValue);
			}
		}

		[Fact]
		public void AnUnknownPropertyNameThrows()
		{
			var dlg = new ChooseContactDialog.ChooseContactDialog();
			// FaxNumber is not one of ContactProperty's members, so the whole assignment throws.
			Assert.Throws<ArgumentException>(() => dlg.RequiredProperties = new[] { "Email1Address", "FaxNumber" });
		}

		[Fact]
		public void RestrictContactsAndTheFilterNarrowTheList()
		{
			var dlg = new ChooseContactDialog.ChooseContactDialog();
			dlg.Title = "Komu";
			// Only the first data row has an e-mail address, so one row is expected in the list.
			dlg.RestrictContacts = "[Email1Address] <> \"\"";
			int listed = -1;
			string title = null;
			// Reads the list's row count and the window caption while the dialog is open, then
			// presses the control named "cancel".
			Ui.Answer(f => { listed = Ui.Find<ListBox>(f, "list").Items.Count; title = f.Text; Ui.Find<Button>(f, "cancel").PerformClick(); });
			Assert.Equal(2, dlg.Show());
			Assert.Equal(1, listed);
			Assert.Equal("Komu", title);
			Assert.Null(dlg.SelectedContactName);
		}
	}
}
