// Stand-in for the outside Registry library, handing on to Microsoft.Win32.Registry (which Mono keeps in files).
using Microsoft.Win32;

namespace Registry
{
	public class Registry
	{
		RegistryKey root = Microsoft.Win32.Registry.CurrentUser;

		// 0x80000001 is HKEY_CURRENT_USER, 0x80000002 HKEY_LOCAL_MACHINE.
		public void RootKey(long key)
		{
			root = RegistryKey.OpenBaseKey((RegistryHive)unchecked((int)key), RegistryView.Default);
		}

		public void CreateSubKey(string parent, string key)
		{
			root.CreateSubKey(parent == "" ? key : parent + "\\" + key).Close();
		}

		// Null when the key or the value is absent.
		public object GetValue(string key, string name)
		{
			using (RegistryKey subKey = root.OpenSubKey(key))
				return subKey?.GetValue(name);
		}

		public void SetStringValue(string key, string name, string value)
		{
			using (RegistryKey subKey = root.CreateSubKey(key))
				subKey.SetValue(name, value, RegistryValueKind.String);
		}

		public void SetBinaryValue(string key, string name, byte[] value)
		{
			using (RegistryKey subKey = root.CreateSubKey(key))
				subKey.SetValue(name, value, RegistryValueKind.Binary);
		}
	}
}
