/*
 * Saves the SEI bus panel's two visibility flags as XML under the "SEI Bus" section, keyed by the
 * bus's ToString text, and returns a default instance when nothing is read.
 */
using SyreLix;
using System.Xml.Serialization;
using System.Windows.Forms;

namespace SyreLix
{
    [XmlRoot(ElementName = "DevicePanelSettingsSEI")]
    public class DevicePanelSettingsSEI : DevicePanelSettings
    {
        /// <summary>
        /// As public fields, both flags are serialized as elements named after the fields and stay
        /// true when absent.
        /// </summary>
        public bool ShowConfiguration = true;
        public bool ShowActivityLog = true;

        public DevicePanelSettingsSEI()
        {}

        public static DevicePanelSettingsSEI XmlRead(SEIBus bus)
        {
            DevicePanelSettingsSEI settings = (DevicePanelSettingsSEI)XmlRead(typeof(DevicePanelSettingsSEI), "SEI Bus", bus.ToString());
            if (settings == null)
                settings = new DevicePanelSettingsSEI();
            return settings;
        }

        public bool XmlWrite(SEIBus bus)
        {
            return base.XmlWrite("SEI Bus", bus.ToString());
        }
    }
}
