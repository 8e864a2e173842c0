/*
 * Abstract base for per-device settings stored as XML files in a fixed folder under the AppData
 * directory, one subfolder per device type. XmlRead and XmlWrite build the same path from device
 * type and file name, so a file written for a type can be read back with the same two strings.
 * Both serialize the concrete derived type, so members added by subclasses are saved and restored.
 * XmlRead reports errors only to debug output and returns null, while XmlWrite shows a message box
 * and returns false.
 */
using System;
using System.Xml.Serialization;
using System.Drawing;
using System.IO;
using System.Diagnostics;
using System.Windows.Forms;

namespace SyreLix
{
    /// <summary>
    /// Contains base settings shared between different device types
    /// </summary>
    [XmlRoot("DevicePanelSettings")]
    public abstract class DevicePanelSettings
    {
        #region Constants

        // user settings directories
        static readonly string ALL_USERS_ROOT_DIRECTORY = Environment.GetEnvironmentVariable("AppData") + "\\Contoso Motion\\DeviceExplorer";

        // file name extensions
        private const string XML_EXTENSION = ".xml";

        public const string DEFAULT_DESCRIPTION = "<Enter Description>";
        public const string DEFAULT_LOG_FILENAME = "<Enter Filename>";
        #endregion

        #region Variables
        protected string mName;
        #endregion

        [XmlElementAttribute("Name")]
        public string Name
        {
            get { return mName; }
            set { mName = value; }
        }

        public Size WindowSize { get; set; }
        public Point WindowLocation { get; set; }

        #region Private Methods
        /// <summary>
        /// The trailing backslash lets callers append a file name directly; for product "Servo" and
        /// name "A", the file is root + "\Servo\A.xml".
        /// </summary>
        private static string GetDevicePanelSettingsPath(string product)
        {
            return ALL_USERS_ROOT_DIRECTORY + "\\" + product + "\\";
        }
        #endregion

        /// <summary>
        /// classTypeOf must be a concrete subclass, because the abstract base cannot be
        /// deserialized; a type that cannot be cast to DevicePanelSettings fails inside the try and
        /// yields null.
        /// </summary>
        public static DevicePanelSettings XmlRead(Type classTypeOf, string deviceType, string fileNameWithoutExt)
        {
            DevicePanelSettings settings = null;
            try
            {
                string filename = GetDevicePanelSettingsPath(deviceType) + fileNameWithoutExt + XML_EXTENSION;
                // A missing file is not an error: settings stays null and null is returned.
                if (File.Exists(filename))
                {
                    XmlReflectionImporter importer = new XmlReflectionImporter();
                    XmlTypeMapping mapping = importer.ImportTypeMapping(classTypeOf, null, null);
                    XmlSerializer xmlSerializer = new XmlSerializer(mapping);
                    using (TextReader reader = new StreamReader(filename))
                    {
                        settings = (DevicePanelSettings)(xmlSerializer.Deserialize(reader));
                    }
                }
            }
            catch (FileNotFoundException ex)
            {
                Debug.Print("Error in XmlRead(): " + ex.Message);
           }
            catch (Exception ex)
            {
                Debug.Print("Error in XmlRead(): " + ex.Message);
           }

            return settings;
        }

        public bool XmlWrite(string deviceType, string fileNameWithoutExt)
        {
            bool result = false;
            // An empty name shows a message and returns false without touching the disk.
            if (fileNameWithoutExt.Length == 0)
            {
                MessageBox.Show("The filename cannot be empty!");
            }
            else
            {
                try
                {
                    string filename = GetDevicePanelSettingsPath(deviceType);
                    // CreateDirectory also creates any missing parent folders of the device-type
                    // path.
                    if (!Directory.Exists(filename))
                    {
                        Directory.CreateDirectory(filename);
                    }

                    filename = filename + fileNameWithoutExt + XML_EXTENSION;                                  

		            XmlReflectionImporter importer = new XmlReflectionImporter();
                    // GetType() maps the runtime subclass, so its own members are written as well
                    // and XmlRead with the same type restores them.
                    XmlTypeMapping mapping = importer.ImportTypeMapping(GetType(), null, null);
                    XmlSerializer xmlSerializer = new XmlSerializer(mapping);
                    // StreamWriter replaces any existing file with the same name.
                    using (TextWriter writer = new StreamWriter(filename))
                    {
                        xmlSerializer.Serialize(writer, this);
                    }
                    // Set only after serialization finishes; any exception leaves it false.
                    result = true;
		        }
                catch (FileNotFoundException ex)
                {
                    MessageBox.Show(ex.Message);
		        }
                catch (Exception ex)
                {
                    // XmlSerializer wraps failures in an InvalidOperationException whose
                    // InnerException holds the detail, so both messages are shown.
                    MessageBox.Show("Caught exception in XmlWrite: " + ex.Message + Environment.NewLine + (ex.InnerException != null ? ex.InnerException.Message : string.Empty));
		        }
	        }

            return result;
        }

    }
}
