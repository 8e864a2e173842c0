/*
 * Exposes one string from the embedded resource table through a single shared ResourceManager.
 */
using System.Resources;

namespace SyreLix.Properties
{
	/// <summary>
	/// The strings of Resources.resx.
	/// </summary>
	internal static class Resources
	{
		private static readonly ResourceManager mResourceManager =
			new ResourceManager("SyreLix.Properties.Resources", typeof(Resources).Assembly);

		internal static string DeviceManager_Initialize_
		{
			// Null if the name is missing.
			get { return mResourceManager.GetString("DeviceManager_Initialize_"); }
		}
	}
}
