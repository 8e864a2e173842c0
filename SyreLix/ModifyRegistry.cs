using System;
using Microsoft.Win32;

namespace SyreLix
{
	/// <summary>
	/// Reads and writes values of one key under HKEY_LOCAL_MACHINE.
	/// </summary>
	public class ModifyRegistry
	{
		public string SubKey { get; set; }

		/// <summary>
		/// Null when the key does not exist.
		/// </summary>
		public string[] SubKeyNames()
		{
			using (RegistryKey key = Registry.LocalMachine.OpenSubKey(SubKey))
			{
				return key?.GetSubKeyNames();
			}
		}

		/// <summary>
		/// Null when the key or value does not exist.
		/// </summary>
		public string Read(string name)
		{
			using (RegistryKey key = Registry.LocalMachine.OpenSubKey(SubKey))
			{
				return key?.GetValue(name)?.ToString();
			}
		}

		/// <summary>
		/// A write that is refused (no administrator rights) raises no error; read the value back.
		/// </summary>
		public void Write(string name, object value)
		{
			try
			{
				using (RegistryKey key = Registry.LocalMachine.OpenSubKey(SubKey, true))
				{
					key?.SetValue(name, value);
				}
			}
			catch (Exception)
			{
			}
		}
	}
}
