namespace SyreLix
{
	/// <summary>
	/// Base of a product's update list: where the list is read from and for which application.
	/// </summary>
	public abstract class Updates
	{
		public int ConfigurationVersion { get; set; }

		protected abstract int VersionOfConfigurationClass { get; }
		protected abstract string ConfigurationFileFullPath { get; }
		protected abstract string ApplicationName { get; }
		protected abstract bool AssignValues(bool forceSetValues);
	}
}
