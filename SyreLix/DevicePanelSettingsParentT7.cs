/*
 * Stores two display flags for a T7 device panel as XML through the base DevicePanelSettings read
 * and write, keyed by "T7" and the device's string form. XmlRead swaps a null base result for a
 * new default instance.
 */
using System.Windows.Forms;
using PCUtil;

namespace SyreLix
{
    [System.Xml.Serialization.XmlRootAttribute("DevicePanelSettingsSEI")]
    public class DevicePanelSettingsParentT7 :DevicePanelSettings
    {
        #region Constructors ---------------------------------------------
        public static DevicePanelSettingsParentT7 XmlRead( T7 t7 )
        {
            // Uses the same "T7" key and t7.ToString() name as XmlWrite, so a written instance is
            // found again on read.
            DevicePanelSettingsParentT7 settings = (DevicePanelSettingsParentT7)XmlRead( typeof( DevicePanelSettingsParentT7 ), "T7", t7.ToString() );
            if (settings == null) {
                settings = new DevicePanelSettingsParentT7();
            }
            return settings;
        }
        public bool XmlWrite( T7 t7 )
        {
            return base.XmlWrite( "T7", t7.ToString() );
        }
        #endregion
        #region Public Properties
        /// <summary>
        /// Both flags start true, so a new default instance returned by XmlRead has them set.
        /// </summary>
        public bool ShowConfiguration = true;
        public bool ShowActivityLog = true;
        #endregion
    }
}
