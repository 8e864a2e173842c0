/*
 * Hosts the window panel for an SEIBus device: it shows the product and device count, lets the
 * user set the baud rate, send raw hex bytes or close the bus, and keeps an activity log. Bus
 * event handlers, which may run off the UI thread, push messages into a locked queue. A Windows
 * Forms timer drains that queue on the UI thread into the list view and merges back-to-back
 * identical descriptions into one row. The Load handler must run before anything touches the queue
 * or the bus: it wires the bus events, restores saved display and window settings, then starts the
 * timer. When the bus closes, the timer stops and the settings are saved, and when the device
 * closes, the bus handlers are detached.
 */
namespace SyreLix
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Timers;
    using System.Windows.Forms;
    using System.Xml.Serialization;

    /// <summary>
    /// Derives from DevicePanel, which supplies the Device, mDevice, OnDeviceClosing and
    /// DEFAULT_WIDTH members used below, and Device must hold an SEIBus.
    /// </summary>
    public class DevicePanelSEI : DevicePanel
    {
        //constants
        private const string ACTIVITY_LOG = "Activity";
        private const string SAVE_FILE_DIALOG_TITLE = "Where do you want to save the log file?";
        /// <summary>
        /// Each filter is a display text and a pattern separated by '|', so this string holds three
        /// filters in the order All, Text, Log.
        /// </summary>
        private const string LOG_FILE_FILTER = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt|Log Files (*.log)|*.log";
        private const string LOG_FILE_EXTENSION = ".log";

        //private variables
        private SEIBus mSEIBus;
        /// <summary>
        /// Filled by bus events and Log, and emptied only by ProcessMessageInputQueue on
        /// RefreshTimer ticks. Nothing shows until a tick runs.
        /// </summary>
        private Queue<MessageEventArgs> mLogMessages;

        /// <summary>
        /// Row limit for lvActivity. The oldest rows are removed first.
        /// </summary>
        private const uint MAX_ACTIVITY_LOG_ENTRIES = 2000;

        /// <summary>
        /// Must match the column order Time, Serial No., Description, Repeated set in
        /// InitializeComponent.
        /// </summary>
        private const int COL_DESCRIPTION_INDEX = 2;
        /// <summary>
        /// Column 3 holds the repeat count as decimal text, and ProcessMessageInputQueue parses it
        /// with int.Parse, so anything written there must stay a whole number.
        /// </summary>
        private const int COL_REPEAT_INDEX = 3;
        /// <summary>
        /// Owns RefreshTimer and toolTip1, which InitializeComponent creates with it, and is
        /// disposed in Dispose.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.PictureBox picDeviceIcon;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblProduct;
        private System.Windows.Forms.CheckBox chkDisplayActivityLog;
        private System.Windows.Forms.Label lblDeviceCount;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.CheckBox chkLogInCommingMessages;
        private System.Windows.Forms.CheckBox chkLogOutgoingMessages;
        private System.Windows.Forms.ColumnHeader colTime;
        private System.Windows.Forms.ColumnHeader colSerialNo;
        private System.Windows.Forms.ColumnHeader colDescription;
        private System.Windows.Forms.ColumnHeader colRepeated;
        private System.Windows.Forms.Button btnSaveActivityLogToFile;
        private System.Windows.Forms.Button btnClearActivityListView;
        private System.Windows.Forms.Panel panelStatus;
        private System.Windows.Forms.Button btnSaveActivityLog;
        private System.Windows.Forms.Button btnClearActivityLog;
        private System.Windows.Forms.CheckBox chkLogIncoming;
        private System.Windows.Forms.CheckBox chkLogOutgoing;
        /// <summary>
        /// Because this is a Windows Forms timer, Tick runs on the UI thread and
        /// ProcessMessageInputQueue can touch lvActivity directly. No Interval is set, so the Timer
        /// default applies.
        /// </summary>
        private System.Windows.Forms.Timer RefreshTimer;
        /// <summary>
        /// Rows are added, updated and trimmed only by ProcessMessageInputQueue, cleared by
        /// btnClearActivityLog_Click and read by btnSaveActivityLog_Click.
        /// </summary>
        private ListViewNF lvActivity;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.ColumnHeader columnHeader4;
        private System.Windows.Forms.ComboBox cbBaudRate;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button btnSend;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox txtOutput;
        private System.Windows.Forms.Panel panelConfiguration;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
        private System.Windows.Forms.CheckBox chkDisplayConfiguration;
        private System.Windows.Forms.ToolTip toolTip1;

        //constructor
        public DevicePanelSEI()
        {
            // Only builds the controls. The bus is read and its events are wired later, in
            // DevicePanelSEI_Load.
            InitializeComponent();
        }

        /// <summary>
        /// Registered in DevicePanelSEI_Load, this detaches all six bus handlers this panel may
        /// have attached, so later bus events no longer call into it.
        /// </summary>
        private void DevicePanelSEI_OnDeviceClosing(object sender, EventArgs e)
        {
            // A new delegate with the same target and method compares equal, so these remove the
            // handlers added in DevicePanelSEI_Load and by the log check boxes.
            mSEIBus.OnOpened -= new EventHandler(mSEIBus_OnOpened);
            mSEIBus.OnClosed -= new EventHandler(mSEIBus_OnClosed);
            mSEIBus.OnDeviceAdded -= new EventHandler(mSEIBus_OnDeviceAdded);
            mSEIBus.OnDeviceRemoved -= new EventHandler(mSEIBus_OnDeviceRemoved);
            mSEIBus.OnDataSent -= new MessageEventHandler(mSEIBus_OnDataSent);
            mSEIBus.OnDataReceived -= new MessageEventHandler(mSEIBus_OnDataReceived);
        }

        /// <summary>
        /// Raised when the auto-sizing flow panel grows or shrinks, for example when
        /// panelConfiguration or panelStatus is shown or hidden, and it resizes this control to
        /// match.
        /// </summary>
        private void flowLayoutPanel1_Resize(object sender, EventArgs e)
        {
            // Width is fixed at 700. Height follows the flow panel plus twice its bottom margin.
            // For example, Top 34, Height 658 and Margin.Bottom 3 give 34 + 658 + 6 = 698.
            this.Size = new Size(DEFAULT_WIDTH, flowLayoutPanel1.Top + flowLayoutPanel1.Height + (flowLayoutPanel1.Margin.Bottom * 2));
        }

        /// <summary>
        /// Showing or hiding panelStatus changes the flow panel's size, and that in turn resizes
        /// this control through flowLayoutPanel1_Resize.
        /// </summary>
        private void chkDisplayActivityLog_CheckedChanged(object sender, EventArgs e)
        {
            panelStatus.Visible = chkDisplayActivityLog.Checked;
        }

        /// <summary>
        /// mLogMessages is created first because every bus handler and Log lock on it and enqueue
        /// into it, and locking a null queue throws.
        /// </summary>
        private void DevicePanelSEI_Load(object sender, EventArgs e)
        {
            //initialize
            mLogMessages = new Queue<MessageEventArgs>();
            // Device must be an SEIBus, or the cast throws and the rest of the load is skipped.
            mSEIBus = (SEIBus)Device;

            //register for messages
            this.OnDeviceClosing += new EventHandler(DevicePanelSEI_OnDeviceClosing);

            //set the window icon
            picDeviceIcon.Image = Device.GetIcon().ToBitmap();

            //register for bus events
            mSEIBus.OnOpened += new EventHandler(mSEIBus_OnOpened);
            mSEIBus.OnClosed += new EventHandler(mSEIBus_OnClosed);
            mSEIBus.OnDeviceAdded += new EventHandler(mSEIBus_OnDeviceAdded);
            // Data traffic events are left to chkLogOutgoing and chkLogIncoming, which attach them
            // only while checked.
            mSEIBus.OnDeviceRemoved += new EventHandler(mSEIBus_OnDeviceRemoved);

            //update the UI
            lblDeviceCount.Text = mSEIBus.Devices.Length.ToString();
            // Shows the bus's current rate as text, which need not be one of the listed items.
            cbBaudRate.Text = mSEIBus.BaudRate.ToString();
            this.lblProduct.Text = mSEIBus.ToString();
            // The log panel starts hidden. LoadSettings below may show it again through
            // chkDisplayActivityLog.
            panelStatus.Visible = false;

            //load any settings
            LoadSettings();

            //show the queued log lines from now on
            RefreshTimer.Enabled = true;
        }

        /// <summary>
        /// This is marshalled to the UI thread.
        /// </summary>
        public void UpdateDeviceCount()
        {
            //not on the UI thread, so invoke
            if (this.InvokeRequired)
            {
                // Called from bus events, possibly off the UI thread. The call is re-posted to the
                // UI thread, where InvokeRequired is false and the label is set.
                System.Windows.Forms.MethodInvoker invoker = new System.Windows.Forms.MethodInvoker(delegate ()
                {
                    this.UpdateDeviceCount();
                });
                // BeginInvoke does not wait, so the caller returns before the label changes.
                this.BeginInvoke(invoker);
                // Without this return, the label would also be set from the calling thread.
                return;
            }

            //update the UI
            lblDeviceCount.Text = mSEIBus.DeviceCount.ToString();
        }

        /// <summary>
        /// Stops queue processing, then saves the window settings while the bus is closing. The
        /// "Closed." entry stays queued because the timer is already off.
        /// </summary>
        private void mSEIBus_OnClosed(object sender, EventArgs e)
        {
            RefreshTimer.Enabled = false;
            Log(sender.ToString() + " Closed.");
            SaveSettings();
        }

        private void mSEIBus_OnOpened(object sender, EventArgs e)
        {
            // Goes through Log, so the row shows this panel's device serial number, not the
            // sender's.
            Log(sender.ToString() + " Opened.");
        }

        private void mSEIBus_OnDeviceRemoved(object sender, EventArgs e)
        {
            // The sender is cast to IDevice, so these events must be raised with the device as the
            // sender.
            lock (mLogMessages) mLogMessages.Enqueue(new MessageEventArgs((IDevice)sender, "Device removed."));
            // Refreshes the label through the UI-thread marshalling in UpdateDeviceCount, after
            // the log line is already queued.
            UpdateDeviceCount();
        }

        private void mSEIBus_OnDeviceAdded(object sender, EventArgs e)
        {
            lock (mLogMessages) mLogMessages.Enqueue(new MessageEventArgs((IDevice)sender, "Device added."));
            UpdateDeviceCount();
        }

        /// <summary>
        /// The args are queued as given. Their Device supplies the Serial No. column when the row
        /// is built, so it must not be null.
        /// </summary>
        private void mSEIBus_OnDataReceived(MessageEventArgs args)
        {
            lock (mLogMessages) mLogMessages.Enqueue(args);
        }

        private void mSEIBus_OnDataSent(MessageEventArgs args)
        {
            lock (mLogMessages) mLogMessages.Enqueue(args);
        }

        private void chkLogOutgoing_CheckedChanged(object sender, EventArgs e)
        {
            if (chkLogOutgoing.Checked)
            {
                // Subscribing on check and removing on uncheck keeps at most one handler attached,
                // as long as the check state alternates.
                mSEIBus.OnDataSent += new MessageEventHandler(mSEIBus_OnDataSent);
            }
            else
            {
                mSEIBus.OnDataSent -= new MessageEventHandler(mSEIBus_OnDataSent);
            }
        }

        /// <summary>
        /// Mirrors chkLogOutgoing_CheckedChanged, but for received messages.
        /// </summary>
        private void chkLogIncoming_CheckedChanged(object sender, EventArgs e)
        {
            if (chkLogIncoming.Checked)
            {
                mSEIBus.OnDataReceived += new MessageEventHandler(mSEIBus_OnDataReceived);
            }
            else
            {
                mSEIBus.OnDataReceived -= new MessageEventHandler(mSEIBus_OnDataReceived);
            }
        }

        /// <summary>
        /// Applies stored settings to the check boxes and to the hosting Parent window. Setting a
        /// check box fires its CheckedChanged handler only if the value changes, so a stored false
        /// leaves panelStatus hidden, as set in Load.
        /// </summary>
        private void LoadSettings()
        {
            try
            {
                DevicePanelSettingsSEI settings;
                // Keyed by mSEIBus, the same key SaveSettings writes with.
                settings = DevicePanelSettingsSEI.XmlRead(mSEIBus);

                chkDisplayConfiguration.Checked = settings.ShowConfiguration;
                chkDisplayActivityLog.Checked = settings.ShowActivityLog;
                // Moves the hosting window, not this control, so Parent must already be set when
                // Load runs.
                this.Parent.Location = settings.WindowLocation;
                // A stored width or height of 0 means no usable size was saved, so 640 x 610 is
                // used instead.
                this.Parent.Size = ((settings.WindowSize.Width == 0 || settings.WindowSize.Height == 0) ? new Size(640, 610) : settings.WindowSize);
            }
            catch (Exception ex)
            {
                // Any failure, including a null Parent or missing settings, is only logged.
                // Settings applied before the failure stay as they are.
                Log("Caught exception in LoadSettings(): " + ex.Message);
            }
        }

        /// <summary>
        /// Stores the same four values that LoadSettings applies, taken from the check boxes and
        /// the hosting Parent window.
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                DevicePanelSettingsSEI settings = new DevicePanelSettingsSEI();

                settings.ShowConfiguration = chkDisplayConfiguration.Checked;
                settings.ShowActivityLog = chkDisplayActivityLog.Checked;
                settings.WindowLocation = this.Parent.Location;
                settings.WindowSize = this.Parent.Size;

                settings.XmlWrite(mSEIBus);
            }
            catch (Exception ex)
            {
                // When called from mSEIBus_OnClosed, the timer is already off, so this message
                // stays queued.
                Log("Caught exception in SaveSettings(): " + ex.Message);
            }
        }

        /// <summary>
        /// Logs against this panel's device and queues the message like bus traffic, so it goes
        /// through the same repeat counting.
        /// </summary>
        private void Log(string message)
        {
            // Uses mDevice rather than a sender, so the Serial No. column shows this panel's
            // device for every internal message.
            MessageEventArgs args = new MessageEventArgs(this.mDevice, message);
            lock (mLogMessages) mLogMessages.Enqueue(args);
        }

        /// <summary>
        /// Moves queued messages into lvActivity on the UI thread. A message whose text matches the
        /// last row's Description only bumps that row's time and repeat count, so a burst of
        /// identical messages takes one row. New rows start with a repeat count of "0", so a
        /// message seen three times in a row shows 2.
        /// </summary>
        private void ProcessMessageInputQueue()
        {
            // Holds the last row added or updated in this batch. If it stays null, nothing was
            // shown, and the trim and scroll are skipped.
            ListViewItem listItem = null;

            //process any log messages
            if (mLogMessages.Count > 0)
            {
                // Suspends redraw for the whole batch, so many queued messages cost one repaint.
                lvActivity.BeginUpdate();
                try
                {
                    // Only this method dequeues, and it runs on the UI thread, so between the
                    // count check and Dequeue other threads can only add items, never take them.
                    while (mLogMessages.Count > 0)
                    {
                        MessageEventArgs e;
                        lock (mLogMessages) e = mLogMessages.Dequeue();

                        // Null entries are skipped without touching the list.
                        if (e != null)
                        {
                            bool repeat = false;
                            if (lvActivity.Items.Count > 0)
                            {
                                listItem = lvActivity.Items[lvActivity.Items.Count - 1];
                                // Only the Description is compared, so identical text from two
                                // devices merges into the previous row, which keeps its first
                                // serial number. For example, 'Device added.' from serial 5 and
                                // then from serial 7 leaves one row showing 5 with a repeat count
                                // of 1.
                                if (listItem != null && listItem.SubItems[COL_DESCRIPTION_INDEX].Text == e.Data)
                                {
                                    //only the time needs to be updated as the three rest are the same
                                    listItem.Text = e.TimeStamp.ToShortDateString() + " " + e.TimeStamp.ToLongTimeString();
                                    //update the repeat count
                                    listItem.SubItems[COL_REPEAT_INDEX].Text = (int.Parse(listItem.SubItems[COL_REPEAT_INDEX].Text) + 1).ToString();
                                    repeat = true;
                                }
                            }

                            if (!repeat)
                            {
                                // Add with a string fills the first column, Time. The next three
                                // SubItems.Add calls fill Serial No., Description and Repeated, in
                                // the positions COL_DESCRIPTION_INDEX and COL_REPEAT_INDEX expect.
                                listItem = lvActivity.Items.Add(e.TimeStamp.ToShortDateString() + " " + e.TimeStamp.ToLongTimeString());
                                listItem.SubItems.Add(e.Device.SerialNumber.ToString());
                                listItem.SubItems.Add(e.Data);
                                listItem.SubItems.Add("0");
                            }
                        }
                    }
                    // With 2003 rows after a batch, the loop below removes the three oldest and
                    // leaves 2000.
                    if (listItem != null)
                    {
                        if (lvActivity.Items.Count > 0)
                        {
                            //trim the log
                            while (lvActivity.Items.Count > MAX_ACTIVITY_LOG_ENTRIES)
                            {
                                // Drops the oldest rows until at most 2000 remain. listItem is
                                // always the last row, so it is never removed here and
                                // EnsureVisible still has a valid item.
                                lvActivity.Items.RemoveAt(0);
                            }

                            //scroll to the bottom of the list
                            listItem.EnsureVisible();
                        }
                    }
                }
                finally
                {
                    // Runs even if a message throws, so the list is never left with its redraw
                    // suspended.
                    lvActivity.EndUpdate();
                }
            }
        }

        /// <summary>
        /// Fires only while RefreshTimer is enabled, which Load turns on and mSEIBus_OnClosed turns
        /// off.
        /// </summary>
        private void RefreshTimer_Tick(object sender, EventArgs e)
        {
            //process queue
            ProcessMessageInputQueue();
        }

        /// <summary>
        /// Removes rows only. Messages still queued appear on the next tick.
        /// </summary>
        private void btnClearActivityLog_Click(object sender, EventArgs e)
        {
            //clear screen
            lvActivity.Items.Clear();
        }

        /// <summary>
        /// Writes the rows currently in lvActivity to a user-chosen file as comma-separated text.
        /// Messages still queued are not included.
        /// </summary>
        private void btnSaveActivityLog_Click(object sender, EventArgs e)
        {
            Stream fileStream;

            SaveFileDialog saveFileDialog = new SaveFileDialog();

            saveFileDialog.Title = SAVE_FILE_DIALOG_TITLE; ;
            // Starts in the user's documents folder. RestoreDirectory puts the process's current
            // directory back after the dialog closes.
            saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            saveFileDialog.Filter = LOG_FILE_FILTER;
            // FilterIndex is 1-based, so 3 selects "Log Files (*.log)".
            saveFileDialog.FilterIndex = 3;
            saveFileDialog.RestoreDirectory = true;
            // The default name is the device text followed by " Activity.log".
            saveFileDialog.FileName = this.mDevice.ToString() + " " + ACTIVITY_LOG + LOG_FILE_EXTENSION;

            // Cancel skips the write but still reaches the cursor reset at the end.
            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {
                //show the wait cursor
                if (!this.InvokeRequired)
                {
                    this.Cursor = Cursors.WaitCursor;
                }

                //opened file
                if ((fileStream = saveFileDialog.OpenFile()) != null)
                {
                    // The writer wraps fileStream and is never closed itself, so its buffered text
                    // reaches the file only through the Flush inside the try.
                    StreamWriter fileWriter = new StreamWriter(fileStream);

                    try
                    {
                        // One header line, then one comma-separated line per row in column order.
                        fileWriter.WriteLine("Time,Serial No.,Description,Repeat");

                        foreach (ListViewItem item in lvActivity.Items)
                        {
                            // SubItems[0] is the row's Time text, the same value as item.Text.
                            fileWriter.WriteLine(item.SubItems[0].Text + "," + item.SubItems[1].Text + "," + item.SubItems[2].Text + "," + item.SubItems[3].Text);
                        }

                        fileWriter.Flush();
                        // This confirmation is queued, so it appears as a row on a later tick,
                        // after the saved rows.
                        Log("Saved activity log to file: " + saveFileDialog.FileName);
                    }
                    catch (Exception ex)
                    {
                        // Write failures are logged instead of the save, and the stream is still
                        // flushed and closed below.
                        Log("Caught exception saving activity data to file:" + ex.ToString());
                    }

                    // Reached after a completed write and after a caught write error.
                    fileStream.Flush();
                    fileStream.Close();
                }
            }

            // Runs whether or not the user saved, so the wait cursor set above is cleared.
            if (!this.InvokeRequired)
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Parses the command box as hex bytes and passes them to SendReceive. A parse or send
        /// failure is logged.
        /// </summary>
        private void btnSend_Click(object sender, EventArgs e)
        {
            try
            {
                // Bytes may be separated by a comma, space, period or hyphen. Each token is read
                // as hex, so "0A 1F" sends {0x0A, 0x1F}. Empty text, doubled separators or a token
                // above FF make the parse throw, and nothing is sent.
                string[] tokens = txtOutput.Text.Trim().Split(new char[] { ',', ' ', '.', '-' });
                // One byte per token. reply and replyLength go to SendReceive by reference.
                byte[] data = new byte[tokens.Length];
                byte[] reply = new byte[20];
                int replyLength = 10;

                for (int i = 0; i < tokens.Length; i++)
                {
                    // AllowHexSpecifier on its own accepts bare hex digits only, so '0x0A' throws,
                    // while 'ff' and 'FF' both give 255.
                    data[i] = byte.Parse(tokens[i], System.Globalization.NumberStyles.AllowHexSpecifier);
                }

                // Only tokens.Length bytes are passed, which always equals data.Length here.
                mSEIBus.SendReceive(data, tokens.Length, ref reply, ref replyLength, 150);
            }
            catch (Exception ex)
            {
                Log("Caught exception trying to send data to SEI Bus: " + ex.Message);
            }
        }

        /// <summary>
        /// Asks the bus to close. A thrown error is only logged.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            try
            {
                mSEIBus.Close();
            }
            catch (Exception ex)
            {
                Log("Caught exception trying to close SEI Bus: " + ex.Message);
            }
        }

        /// <summary>
        /// The rate is applied to the bus as soon as the selection changes, so picking '9600' sets
        /// BaudRate to 9600 with no separate confirm step.
        /// </summary>
        private void cbBaudRate_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Typed text that is not a whole number throws and is logged. The bus keeps its
                // previous rate.
                mSEIBus.BaudRate = Int32.Parse(cbBaudRate.Text);
            }
            catch (Exception ex)
            {
                Log("Caught exception trying to set baud rate: " + cbBaudRate.Text + ": " + ex.Message);
            }
        }

        /// <summary>
        /// Like chkDisplayActivityLog_CheckedChanged, this changes the flow panel's size and so
        /// resizes this control.
        /// </summary>
        private void chkDisplayConfiguration_CheckedChanged(object sender, System.EventArgs e)
        {
            panelConfiguration.Visible = chkDisplayConfiguration.Checked;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // components holds RefreshTimer and toolTip1, so disposing it also disposes the timer,
            // which stops its ticks.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// This method is called from the constructor to initialize the control.  It
        /// lays out the window.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.lblProduct = new System.Windows.Forms.Label();
            this.chkDisplayActivityLog = new System.Windows.Forms.CheckBox();
            this.lblDeviceCount = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.picDeviceIcon = new System.Windows.Forms.PictureBox();
            this.panelStatus = new System.Windows.Forms.Panel();
            this.lvActivity = new ListViewNF();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.chkLogIncoming = new System.Windows.Forms.CheckBox();
            this.chkLogOutgoing = new System.Windows.Forms.CheckBox();
            this.btnSaveActivityLog = new System.Windows.Forms.Button();
            this.btnClearActivityLog = new System.Windows.Forms.Button();
            this.chkLogInCommingMessages = new System.Windows.Forms.CheckBox();
            this.chkLogOutgoingMessages = new System.Windows.Forms.CheckBox();
            this.colTime = new System.Windows.Forms.ColumnHeader();
            this.colSerialNo = new System.Windows.Forms.ColumnHeader();
            this.colDescription = new System.Windows.Forms.ColumnHeader();
            this.colRepeated = new System.Windows.Forms.ColumnHeader();
            this.btnSaveActivityLogToFile = new System.Windows.Forms.Button();
            this.btnClearActivityListView = new System.Windows.Forms.Button();
            this.RefreshTimer = new System.Windows.Forms.Timer(this.components);
            this.cbBaudRate = new System.Windows.Forms.ComboBox();
            this.label4 = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.btnSend = new System.Windows.Forms.Button();
            this.label5 = new System.Windows.Forms.Label();
            this.txtOutput = new System.Windows.Forms.TextBox();
            this.panelConfiguration = new System.Windows.Forms.Panel();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.chkDisplayConfiguration = new System.Windows.Forms.CheckBox();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.picDeviceIcon)).BeginInit();
            this.panelStatus.SuspendLayout();
            this.panelConfiguration.SuspendLayout();
            this.flowLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(37, 13);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(47, 13);
            this.label1.TabIndex = 40;
            this.label1.Text = "Product:";
            // 
            // lblProduct
            // 
            this.lblProduct.AutoSize = true;
            this.lblProduct.Location = new System.Drawing.Point(83, 13);
            this.lblProduct.Name = "lblProduct";
            this.lblProduct.Size = new System.Drawing.Size(22, 13);
            this.lblProduct.TabIndex = 41;
            this.lblProduct.Text = "NA";
            this.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // chkDisplayActivityLog
            // 
            this.chkDisplayActivityLog.AutoSize = true;
            this.chkDisplayActivityLog.FlatAppearance.BorderSize = 2;
            this.chkDisplayActivityLog.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkDisplayActivityLog.Location = new System.Drawing.Point(442, 11);
            this.chkDisplayActivityLog.Name = "chkDisplayActivityLog";
            this.chkDisplayActivityLog.Size = new System.Drawing.Size(81, 17);
            this.chkDisplayActivityLog.TabIndex = 43;
            this.chkDisplayActivityLog.Text = "Activity Log";
            this.toolTip1.SetToolTip(this.chkDisplayActivityLog, "Check to display activity log.");
            this.chkDisplayActivityLog.UseVisualStyleBackColor = true;
            this.chkDisplayActivityLog.CheckedChanged += new System.EventHandler(this.chkDisplayActivityLog_CheckedChanged);
            // 
            // lblDeviceCount
            // 
            this.lblDeviceCount.AutoSize = true;
            this.lblDeviceCount.Location = new System.Drawing.Point(397, 13);
            this.lblDeviceCount.Name = "lblDeviceCount";
            this.lblDeviceCount.Size = new System.Drawing.Size(22, 13);
            this.lblDeviceCount.TabIndex = 41;
            this.lblDeviceCount.Text = "NA";
            this.lblDeviceCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(349, 13);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(49, 13);
            this.label3.TabIndex = 40;
            this.label3.Text = "Devices:";
            // 
            // picDeviceIcon
            // 
            this.picDeviceIcon.Location = new System.Drawing.Point(3, 3);
            this.picDeviceIcon.Name = "picDeviceIcon";
            this.picDeviceIcon.Size = new System.Drawing.Size(31, 31);
            this.picDeviceIcon.TabIndex = 42;
            this.picDeviceIcon.TabStop = false;
            // 
            // panelStatus
            // 
            this.panelStatus.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.panelStatus.BackColor = System.Drawing.Color.Transparent;
            this.panelStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelStatus.Controls.Add(this.lvActivity);
            this.panelStatus.Controls.Add(this.chkLogIncoming);
            this.panelStatus.Controls.Add(this.chkLogOutgoing);
            this.panelStatus.Controls.Add(this.btnSaveActivityLog);
            this.panelStatus.Controls.Add(this.btnClearActivityLog);
            this.panelStatus.Location = new System.Drawing.Point(3, 89);
            this.panelStatus.Name = "panelStatus";
            this.panelStatus.Size = new System.Drawing.Size(625, 566);
            this.panelStatus.TabIndex = 1;
            // 
            // lvActivity
            // 
            this.lvActivity.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.lvActivity.CausesValidation = false;
            this.lvActivity.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4});
            this.lvActivity.HideSelection = false;
            this.lvActivity.Location = new System.Drawing.Point(3, 29);
            this.lvActivity.Name = "lvActivity";
            this.lvActivity.ShowItemToolTips = true;
            this.lvActivity.Size = new System.Drawing.Size(617, 532);
            this.lvActivity.TabIndex = 12;
            this.lvActivity.UseCompatibleStateImageBehavior = false;
            this.lvActivity.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Time";
            this.columnHeader1.Width = 130;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Serial No.";
            this.columnHeader2.Width = 64;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Description";
            this.columnHeader3.Width = 349;
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Repeated";
            this.columnHeader4.Width = 77;
            // 
            // chkLogIncoming
            // 
            this.chkLogIncoming.AutoSize = true;
            this.chkLogIncoming.Location = new System.Drawing.Point(150, 6);
            this.chkLogIncoming.Name = "chkLogIncoming";
            this.chkLogIncoming.Size = new System.Drawing.Size(141, 17);
            this.chkLogIncoming.TabIndex = 11;
            this.chkLogIncoming.Text = "Log Incoming Messages";
            this.chkLogIncoming.UseVisualStyleBackColor = true;
            this.chkLogIncoming.CheckedChanged += new System.EventHandler(this.chkLogIncoming_CheckedChanged);
            // 
            // chkLogOutgoing
            // 
            this.chkLogOutgoing.AutoSize = true;
            this.chkLogOutgoing.Location = new System.Drawing.Point(3, 6);
            this.chkLogOutgoing.Name = "chkLogOutgoing";
            this.chkLogOutgoing.Size = new System.Drawing.Size(141, 17);
            this.chkLogOutgoing.TabIndex = 10;
            this.chkLogOutgoing.Text = "Log Outgoing Messages";
            this.chkLogOutgoing.UseVisualStyleBackColor = true;
            this.chkLogOutgoing.CheckedChanged += new System.EventHandler(this.chkLogOutgoing_CheckedChanged);
            // 
            // btnSaveActivityLog
            // 
            this.btnSaveActivityLog.Location = new System.Drawing.Point(386, 3);
            this.btnSaveActivityLog.Name = "btnSaveActivityLog";
            this.btnSaveActivityLog.Size = new System.Drawing.Size(70, 23);
            this.btnSaveActivityLog.TabIndex = 7;
            this.btnSaveActivityLog.Text = "Save to file";
            this.btnSaveActivityLog.UseVisualStyleBackColor = true;
            this.btnSaveActivityLog.Click += new System.EventHandler(this.btnSaveActivityLog_Click);
            // 
            // btnClearActivityLog
            // 
            this.btnClearActivityLog.Location = new System.Drawing.Point(462, 3);
            this.btnClearActivityLog.Name = "btnClearActivityLog";
            this.btnClearActivityLog.Size = new System.Drawing.Size(70, 23);
            this.btnClearActivityLog.TabIndex = 8;
            this.btnClearActivityLog.Text = "Clear";
            this.btnClearActivityLog.UseVisualStyleBackColor = true;
            this.btnClearActivityLog.Click += new System.EventHandler(this.btnClearActivityLog_Click);
            // 
            // chkLogInCommingMessages
            // 
            this.chkLogInCommingMessages.AutoSize = true;
            this.chkLogInCommingMessages.Location = new System.Drawing.Point(150, 10);
            this.chkLogInCommingMessages.Name = "chkLogInCommingMessages";
            this.chkLogInCommingMessages.Size = new System.Drawing.Size(141, 17);
            this.chkLogInCommingMessages.TabIndex = 1;
            this.chkLogInCommingMessages.Text = "Log Incoming Messages";
            this.chkLogInCommingMessages.UseVisualStyleBackColor = true;
            // 
            // chkLogOutgoingMessages
            // 
            this.chkLogOutgoingMessages.AutoSize = true;
            this.chkLogOutgoingMessages.Location = new System.Drawing.Point(3, 10);
            this.chkLogOutgoingMessages.Name = "chkLogOutgoingMessages";
            this.chkLogOutgoingMessages.Size = new System.Drawing.Size(141, 17);
            this.chkLogOutgoingMessages.TabIndex = 0;
            this.chkLogOutgoingMessages.Text = "Log Outgoing Messages";
            this.chkLogOutgoingMessages.UseVisualStyleBackColor = true;
            // 
            // btnSaveActivityLogToFile
            // 
            this.btnSaveActivityLogToFile.Location = new System.Drawing.Point(462, 6);
            this.btnSaveActivityLogToFile.Name = "btnSaveActivityLogToFile";
            this.btnSaveActivityLogToFile.Size = new System.Drawing.Size(75, 23);
            this.btnSaveActivityLogToFile.TabIndex = 2;
            this.btnSaveActivityLogToFile.Text = "Save to file";
            this.btnSaveActivityLogToFile.UseVisualStyleBackColor = true;
            // 
            // btnClearActivityListView
            // 
            this.btnClearActivityListView.Location = new System.Drawing.Point(543, 6);
            this.btnClearActivityListView.Name = "btnClearActivityListView";
            this.btnClearActivityListView.Size = new System.Drawing.Size(75, 23);
            this.btnClearActivityListView.TabIndex = 3;
            this.btnClearActivityListView.Text = "Clear";
            this.btnClearActivityListView.UseVisualStyleBackColor = true;
            // 
            // RefreshTimer
            // 
            this.RefreshTimer.Tick += new System.EventHandler(this.RefreshTimer_Tick);
            // 
            // cbBaudRate
            // 
            this.cbBaudRate.FormattingEnabled = true;
            this.cbBaudRate.Items.AddRange(new object[] {
            "115200",
            "57600",
            "38400",
            "19200",
            "9600",
            "4800",
            "2400",
            "1200"});
            this.cbBaudRate.Location = new System.Drawing.Point(94, 9);
            this.cbBaudRate.Name = "cbBaudRate";
            this.cbBaudRate.Size = new System.Drawing.Size(70, 21);
            this.cbBaudRate.TabIndex = 46;
            this.cbBaudRate.SelectedIndexChanged += new System.EventHandler(this.cbBaudRate_SelectedIndexChanged);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(11, 13);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(61, 13);
            this.label4.TabIndex = 45;
            this.label4.Text = "Baud Rate:";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(170, 7);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(70, 23);
            this.btnClose.TabIndex = 48;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(11, 55);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(57, 13);
            this.label2.TabIndex = 45;
            this.label2.Text = "Command:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // btnSend
            // 
            this.btnSend.Location = new System.Drawing.Point(398, 49);
            this.btnSend.Name = "btnSend";
            this.btnSend.Size = new System.Drawing.Size(70, 23);
            this.btnSend.TabIndex = 51;
            this.btnSend.Text = "Send";
            this.btnSend.UseVisualStyleBackColor = true;
            this.btnSend.Click += new System.EventHandler(this.btnSend_Click);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Enabled = false;
            this.label5.Location = new System.Drawing.Point(94, 35);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(213, 13);
            this.label5.TabIndex = 45;
            this.label5.Text = "Output in hex. Separate bytes with a space.";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtOutput
            // 
            this.txtOutput.Location = new System.Drawing.Point(97, 51);
            this.txtOutput.Name = "txtOutput";
            this.txtOutput.Size = new System.Drawing.Size(295, 20);
            this.txtOutput.TabIndex = 55;
            // 
            // panelConfiguration
            // 
            this.panelConfiguration.Controls.Add(this.label4);
            this.panelConfiguration.Controls.Add(this.txtOutput);
            this.panelConfiguration.Controls.Add(this.label2);
            this.panelConfiguration.Controls.Add(this.btnSend);
            this.panelConfiguration.Controls.Add(this.label5);
            this.panelConfiguration.Controls.Add(this.btnClose);
            this.panelConfiguration.Controls.Add(this.cbBaudRate);
            this.panelConfiguration.Location = new System.Drawing.Point(3, 3);
            this.panelConfiguration.Name = "panelConfiguration";
            this.panelConfiguration.Size = new System.Drawing.Size(625, 80);
            this.panelConfiguration.TabIndex = 56;
            this.panelConfiguration.Visible = false;
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.flowLayoutPanel1.AutoSize = true;
            this.flowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
            this.flowLayoutPanel1.Controls.Add(this.panelConfiguration);
            this.flowLayoutPanel1.Controls.Add(this.panelStatus);
            this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 34);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(631, 658);
            this.flowLayoutPanel1.TabIndex = 50;
            this.flowLayoutPanel1.Resize += new System.EventHandler(this.flowLayoutPanel1_Resize);
            // 
            // chkDisplayConfiguration
            // 
            this.chkDisplayConfiguration.AutoSize = true;
            this.chkDisplayConfiguration.FlatAppearance.BorderSize = 2;
            this.chkDisplayConfiguration.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkDisplayConfiguration.Location = new System.Drawing.Point(540, 11);
            this.chkDisplayConfiguration.Name = "chkDisplayConfiguration";
            this.chkDisplayConfiguration.Size = new System.Drawing.Size(88, 17);
            this.chkDisplayConfiguration.TabIndex = 51;
            this.chkDisplayConfiguration.Text = "Configuration";
            this.toolTip1.SetToolTip(this.chkDisplayConfiguration, "Check to display configuration.");
            this.chkDisplayConfiguration.UseVisualStyleBackColor = true;
            this.chkDisplayConfiguration.CheckedChanged += new System.EventHandler(this.chkDisplayConfiguration_CheckedChanged);
            // 
            // DevicePanelSEI
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.chkDisplayConfiguration);
            this.Controls.Add(this.flowLayoutPanel1);
            this.Controls.Add(this.chkDisplayActivityLog);
            this.Controls.Add(this.picDeviceIcon);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.lblDeviceCount);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lblProduct);
            this.Name = "DevicePanelSEI";
            this.Size = new System.Drawing.Size(641, 697);
            this.Load += new System.EventHandler(this.DevicePanelSEI_Load);
            ((System.ComponentModel.ISupportInitialize)(this.picDeviceIcon)).EndInit();
            this.panelStatus.ResumeLayout(false);
            this.panelStatus.PerformLayout();
            this.panelConfiguration.ResumeLayout(false);
            this.panelConfiguration.PerformLayout();
            this.flowLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
