using System;
using System.Xml.Serialization;

namespace SyreLix
{
    /// <summary>
    /// Handle getting the current firmware updates for the T7.
    /// </summary>
    [XmlRoot("Updates")]
    public class FirmwareUpdater : Updates
    {
        /// <summary>
        /// Kept equal to the value the constructor assigns to ConfigurationVersion, so the version
        /// reported to the Updates base class and the one stored on the instance stay in step.
        /// </summary>
        private const int VERSION_OF_CONFIGURATION_CLASS = 1;

        /// <summary>
        /// ConfigurationFileFullPath returns this web address, so the base class reads the update
        /// list from it.
        /// </summary>
        private const string T7_PRODUCT_UPDATES_CONFIGURATION_URL = "https://www.vendor.example/media/updates.xml";

        private const string T7_FIRMWARE = "T7 Firmware";

        protected override int VersionOfConfigurationClass
        {
            get
            {
                return VERSION_OF_CONFIGURATION_CLASS;
            }
        }

        protected override string ConfigurationFileFullPath { get { return T7_PRODUCT_UPDATES_CONFIGURATION_URL; } }

        protected override string ApplicationName { get { return T7_FIRMWARE; } }


        /// <summary>
        /// Sets ConfigurationVersion to the same constant returned by VersionOfConfigurationClass.
        /// </summary>
        public FirmwareUpdater()
        {
            ConfigurationVersion = VERSION_OF_CONFIGURATION_CLASS;
        }

        /// <summary>
        /// Returns the flag unchanged, so values are assigned exactly when the caller forces it.
        /// </summary>
        protected override bool AssignValues(bool forceSetValues)
        {
            // Values that are constant like this don't need to be overridden.
            return forceSetValues;
        }

        /// <summary>
        /// The version of the firmware the code is compatible with.
        /// </summary>
        private static readonly Version T7_FIRMWARE_VERSION = new Version("1.2");
    }
}
