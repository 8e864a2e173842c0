/*
 * Holds a T7 device panel's logging, sampling, display and polling settings and saves or loads
 * them as XML through the base DevicePanelSettings under "T7" and the device's string form. Field
 * initializers supply the values that a new instance starts with, including the one XmlRead
 * creates when the base read returns null.
 */
using System.Windows.Forms;
using PCUtil;

namespace SyreLix
{
    [System.Xml.Serialization.XmlRootAttribute("DevicePanelSettingsT7")]
    public class DevicePanelSettingsT7 : DevicePanelSettings
    {
        #region Constructors ---------------------------------------------
        public DevicePanelSettingsT7()
        {
        }

        /// <summary>
        /// Reads with the same "T7" key and t7.ToString() name that XmlWrite uses, so a saved
        /// instance round-trips to the same device.
        /// </summary>
        public static DevicePanelSettingsT7 XmlRead( T7 t7 )
        {
            DevicePanelSettingsT7 settings = (DevicePanelSettingsT7)XmlRead( typeof( DevicePanelSettingsT7 ), "T7", t7.ToString() );
            if (settings == null) {
                settings = new DevicePanelSettingsT7();
            }
            return settings;
        }
        public bool XmlWrite( T7 t7 )
        {
            // Passes back the success flag from the base write unchanged.
            return base.XmlWrite( "T7", t7.ToString() );
        }
        #endregion
        #region Publice Properties
        [System.Xml.Serialization.XmlElement( "LogFileName" )]
        public string LogFileName
        {
            get { return mLogFileName; }
            set { mLogFileName = value; }
        }
        [System.Xml.Serialization.XmlElement( "OverwriteLogFile" )]
        public bool OverwriteLogFile
        {
            get { return mOverwriteLogFile; }
            set { mOverwriteLogFile = value; }
        }
        [System.Xml.Serialization.XmlElement( "SamplesToCollect" )]
        public uint SamplesToCollect
        {
            get { return mSampleToCollect; }
            set { mSampleToCollect = value; }
        }
        /// <summary>
        /// Although this property has no XmlElement attribute, XmlSerializer still writes it as a
        /// public read/write property, using the property name as the element name.
        /// </summary>
        public uint SamplingPeriod
        {
            get { return mSamplingPeriod; }
            set { mSamplingPeriod = value; }
        }
        public decimal AngleChangeThreshold
        {
            get { return mAngleChangeThreshold; }
            set { mAngleChangeThreshold = value; }
        }
        public bool IsTemperatureFarenheit
        {
            get { return mIsTemperatureFarenheit; }
            // The inequality check only skips an identical assignment, so the end result matches a
            // plain set.
            set { if (mIsTemperatureFarenheit != value) { mIsTemperatureFarenheit = value; } }
        }
        public int RefreshDisplayInterval
        {
            get { return mRefreshDisplayInterval; }
            set { mRefreshDisplayInterval = value; }
        }
        public int PollInterval
        {
            get { return mPollInterval; }
            set { mPollInterval = value; }
        }
        [System.Xml.Serialization.XmlElement("ShowConfiguration")]
        public bool ShowConfiguration
        {
            get { return mShowConfiguration; }
            set { mShowConfiguration = value; }
        }

        [System.Xml.Serialization.XmlElement( "ShowDial" )]
        public bool ShowDial
        {
            get { return mShowDial; }
            set { mShowDial = value; }
        }
        [System.Xml.Serialization.XmlElement( "Description" )]
        public string Description
        {
            // A null description reads back as the "<Enter Description>" placeholder, while an
            // empty string is returned unchanged. Because serialization goes through this getter,
            // a null value is saved as the placeholder text.
            get { return mDescription??"<Enter Description>"; }
            set { mDescription = value; }
        }
        #endregion
        #region Protected Variables
        protected string mLogFileName = string.Empty;
        protected bool mOverwriteLogFile = true;
        protected string mDescription;
        protected uint mSamplingPeriod;
        /// <summary>
        /// This field backs SamplesToCollect, which defaults to 100 samples.
        /// </summary>
        protected uint mSampleToCollect = 100;
        protected uint mLogIntervalRate = 100;
        protected bool mShowConfiguration = true;
        protected bool mShowDial = true;
        /// <summary>
        /// The angle threshold defaults to 0.01 and is stored as decimal, so that value is held
        /// exactly.
        /// </summary>
        private decimal mAngleChangeThreshold = 0.01M;
        /// <summary>
        /// Fields without initializers take their type defaults: this flag starts false, and both
        /// the refresh interval and mSamplingPeriod start at 0.
        /// </summary>
        bool mIsTemperatureFarenheit;
        int mRefreshDisplayInterval;
        /// <summary>
        /// The poll interval defaults to 50. It is an int, so negative values can be stored without
        /// any check.
        /// </summary>
        private int mPollInterval = 50;
        #endregion
    }
}
