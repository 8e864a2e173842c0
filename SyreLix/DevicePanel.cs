/*
 * Base WinForms user control for a device panel, holding the device it shows in a field that
 * subclasses can reach. Its virtual hooks (description, scrolling, listener stop, multi-device
 * notice) do nothing here, so subclasses supply the behaviour. Close does not dispose the control;
 * it only raises OnDeviceClosing, so subscribers handle the teardown.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Drawing;

namespace SyreLix
{
    [ComVisible(false)]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class DevicePanel : UserControl
    {
        #region Constants
        public const int DEFAULT_WIDTH = 700;
        #endregion

        #region Member Variables
        /// <summary>
        /// Backing field for Device; stays null until a device is assigned, and nothing here checks
        /// it.
        /// </summary>
        protected IDevice mDevice;
        #endregion

        public DevicePanel() : base()
        {
            InitializeComponent();
        }

        #region Properties
        virtual public IDevice Device
        {
            get { return mDevice; }
            set { mDevice = value; }
        }
        #endregion

        public virtual string GetDescription()
        {
            return string.Empty;
        }

        #region Events
        public event EventHandler DescriptionChanged;

        /// <summary>
        /// Raises DescriptionChanged with this panel as sender; with no subscribers the call does
        /// nothing.
        /// </summary>
        public void OnDescriptionChanged()
        {
            if (DescriptionChanged != null) DescriptionChanged(this, EventArgs.Empty);
        }

        public event EventHandler OnDeviceClosing;

        protected void DeviceClosing()
        {
            if (OnDeviceClosing != null) OnDeviceClosing(this, EventArgs.Empty);
        }

        /// <summary>
        /// Disposes nothing and removes nothing; subscribers to OnDeviceClosing must do any
        /// cleanup.
        /// </summary>
        public void Close()
        {
            DeviceClosing();
        }

        public virtual void ScrollToTop()
        {

        }

        public virtual void StopListenerIfNeeded()
        {
        }

        public virtual void MultipleDevicesOnBus(bool additionalDevices)
        {
        }

        #endregion

        #region Dispose
        /// <summary>
        /// components is only disposed when disposing is true and it has been created;
        /// InitializeComponent here never assigns it, so it stays null.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private System.ComponentModel.IContainer components = null;
        #endregion

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // DevicePanel
            // 
            this.Name = "DevicePanel";
            this.Size = new System.Drawing.Size(732, 72);
            this.ResumeLayout(false);

        }
    }
}
