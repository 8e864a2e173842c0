namespace SyreLix
{
	/// <summary>
	/// Panel settings kept per device: the file is named after the device's serial number inside
	/// its product's folder.
	/// </summary>
	public abstract class DevicePanelSettingsBase : DevicePanelSettings
	{
		public string Description { get; set; }

		/// <summary>
		/// Product folder and file name, joined by a backslash.
		/// </summary>
		protected static string GetSettingsFileName(IDevice device)
		{
			return device.Product + "\\" + device.SerialNumber;
		}

		/// <summary>
		/// Returns new settings when none are saved yet.
		/// </summary>
		protected static T XmlRead<T>(string fileName) where T : DevicePanelSettingsBase, new()
		{
			int split = fileName.IndexOf('\\');
			return (T)XmlRead(typeof(T), fileName.Substring(0, split), fileName.Substring(split + 1)) ?? new T();
		}

		public bool XmlWrite(IDevice device)
		{
			string fileName = GetSettingsFileName(device);
			int split = fileName.IndexOf('\\');
			return XmlWrite(fileName.Substring(0, split), fileName.Substring(split + 1));
		}
	}
}
