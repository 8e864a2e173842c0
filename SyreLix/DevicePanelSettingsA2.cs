/*
 * Holds the display and logging options for one A2 device panel and saves them as XML through the
 * DevicePanelSettings base. XmlRead looks up a stored copy by the "SEI Bus" section and the
 * device's ToString text, and falls back to a new default instance. XmlWrite stores under the same
 * pair, so a round trip works only if ToString returns the same text both times. Only the public
 * properties reach the XML, and the protected fields behind them supply the defaults.
 */
using System;
using SyreLix;
using System.Xml;
using System.Xml.Serialization;
using System.Windows.Forms;

namespace SyreLix
{
    [XmlRoot(ElementName = "DevicePanelSettingsA2")]
    public class DevicePanelSettingsA2 : DevicePanelSettings
    {
        /// <summary>
        /// Null until set; the Description getter then returns a placeholder instead.
        /// </summary>
        protected string mDescription = null;
        /// <summary>
        /// This field and mDialMaxValue keep the enum's zero value and 0 unless a stored copy sets
        /// them.
        /// </summary>
        protected DialDisplayMode mDialDisplayMode;
        protected UInt32 mDialMaxValue;
        protected string mLogFileName = String.Empty;
        protected bool mOverwriteLogFile = true;
        /// <summary>
        /// These initial values stay in effect for any element missing from the stored XML, because
        /// the serializer builds the object through the parameterless constructor before it assigns
        /// the elements it finds.
        /// </summary>
        protected UInt32 mSampleToCollect = 100;
        protected UInt32 mLogIntervalRate = 100;
        protected bool mLogOnPositionChange = false;
        protected bool mShowDial = true;
        protected bool mShowConfiguration = true;
        protected int mNumberDecimals = 0;
        protected float mScaleValue = 1.0f;

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to create the instance it fills.
        /// </summary>
        public DevicePanelSettingsA2()
        {}

        public static DevicePanelSettingsA2 XmlRead(A2 a2)
        {
            // A null result from the base read is replaced by defaults, so callers never receive
            // null.
            DevicePanelSettingsA2 settings = (DevicePanelSettingsA2)XmlRead(typeof(DevicePanelSettingsA2), "SEI Bus", a2.ToString());
            return (settings != null ? settings : new DevicePanelSettingsA2());
        }

        public bool XmlWrite(A2 a2)
        {
            return base.XmlWrite("SEI Bus", a2.ToString());
        }

        [XmlElement("DialDisplayMode")]
        public DialDisplayMode DialDisplayMode
        {
            get { return mDialDisplayMode; }
            set { mDialDisplayMode = value; }
        }

        [XmlElement("DialMaxValue")]
        public UInt32 DialMaxValue
        {
            get { return mDialMaxValue; }
            set { mDialMaxValue = value; }
        }

        [XmlElement("LogFileName")]
        public string LogFileName
        {
            get { return mLogFileName; }
            set { mLogFileName = value; }
        }

        [XmlElement("OverwriteLogFile")]
        public bool OverwriteLogFile
        {
            get { return mOverwriteLogFile; }
            set { mOverwriteLogFile = value; }
        }

        /// <summary>
        /// The XML element is named SamplesToCollect, so stored files must use that spelling, not
        /// the field's.
        /// </summary>
        [XmlElement("SamplesToCollect")]
        public UInt32 SamplesToCollect
        {
            get { return mSampleToCollect; }
            set { mSampleToCollect = value; }
        }

        [XmlElement("LogIntervalRate")]
        public UInt32 LogIntervalRate
        {
            get { return mLogIntervalRate; }
            set { mLogIntervalRate = value; }
        }

        [XmlElement("LogOnPositionChange")]
        public bool LogOnPositionChange
        {
            get { return mLogOnPositionChange; }
            set { mLogOnPositionChange = value; }
        }

        [XmlElement("ShowDial")]
        public bool ShowDial
        {
            get { return mShowDial; }
            set { mShowDial = value; }
        }

        [XmlElement("ShowConfiguration")]
        public bool ShowConfiguration
        {
            get { return mShowConfiguration; }
            set { mShowConfiguration = value; }
        }

        [XmlElement("NumberDecimals")]
        public int NumberDecimals
        {
            get { return mNumberDecimals; }
            set { mNumberDecimals = value; }
        }

        [XmlElement("ScaleValue")]
        public float ScaleValue
        {
            get { return mScaleValue; }
            set { mScaleValue = value; }
        }

        [XmlElement("Description")]
        public string Description
        {
            // The serializer reads this getter, so a description that was never set is written out
            // as the placeholder text.
            get { return (mDescription != null ? mDescription : "<Enter Description>"); }
            set { mDescription = value; }
        }
    }
}
