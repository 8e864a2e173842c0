/*
 * Shows a WinForms panel for a device cast to T7: a header with icon, product text and device
 * count, a configuration area for baud rate, closing and sending raw hex bytes, and an activity
 * log list. Device callbacks, which this class treats as possibly arriving off the UI thread, and
 * local Log calls only enqueue MessageEventArgs into mLogMessages under a lock. RefreshTimer ticks
 * on the UI thread drain that queue into lvActivity, collapsing consecutive identical descriptions
 * into one row with a repeat count. Load must run first: it creates the queue, casts Device,
 * subscribes to its events, starts the timer and restores saved settings, while the close handler
 * stops the timer and saves them.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using System.Globalization;

namespace SyreLix
{
    /// <summary>
    /// Panel for displaying a devices activity status.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class DevicePanelParentT7 : DevicePanel
    {


        private const string ACTIVITY_LOG = "Activity";
        private const string SAVE_FILE_DIALOG_TITLE = "Where do you want to save the log file?";
        /// <summary>
        /// Three filters, so FilterIndex, which counts from 1, selects the *.log entry with the
        /// value 3.
        /// </summary>
        private const string LOG_FILE_FILTER =
            "All Files (*.*)|*.*|" +
            "Text Files (*.txt)|*.txt|" +
            "Log Files (*.log)|*.log";
        /// <summary>
        /// Appended to the suggested file name, e.g. a device whose ToString gives "X" is offered
        /// "X Activity.log".
        /// </summary>
        private const string LOG_FILE_EXTENSION = ".log";

        /// <summary>
        /// Typed view of Device, set in Load; every device call in this class goes through it, so
        /// it is null until Load has run.
        /// </summary>
        private T7 mT7Parent;

        /// <summary>
        /// Hand-off between whatever thread raises device events or calls Log and the UI thread
        /// that drains it on each timer tick; each Enqueue and Dequeue locks on the queue itself.
        /// Created in Load, so enqueueing before Load throws NullReferenceException.
        /// </summary>
        private Queue <MessageEventArgs> mLogMessages;

        /// <summary>
        /// Upper bound on rows kept in lvActivity; after each drain the oldest rows are removed
        /// until the count is at most this, e.g. 2003 rows lose the first 3.
        /// </summary>
        private const uint MAX_ACTIVITY_LOG_ENTRIES = 2000;

        /// <summary>
        /// Sub-item positions in each log row: 0 time, 1 serial number, 2 description, 3 repeat
        /// count, matching the four columns and the order rows are built in
        /// ProcessMessageInputQueue.
        /// </summary>
        private const int COL_DESCRIPTION_INDEX = 2;
        private const int COL_REPEAT_INDEX = 3;

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Timer RefreshTimer;
        private System.Windows.Forms.Label lblProduct;
        private System.Windows.Forms.PictureBox picDeviceIcon;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.CheckBox chkDisplayConfiguration;
        private System.Windows.Forms.CheckBox chkDisplayActivityLog;
        private System.Windows.Forms.Label lblDevices;
        private System.Windows.Forms.Label lblDeviceCount;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
        private System.Windows.Forms.Panel panelConfiguration;
        private System.Windows.Forms.Label lblBaudrate;
        private System.Windows.Forms.TextBox txtOutput;
        private System.Windows.Forms.Label lblCommand;
        private System.Windows.Forms.Button btnSend;
        private System.Windows.Forms.Label lblOutputInstructions;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.ComboBox cbBaudRate;
        private System.Windows.Forms.Panel panelStatus;
        /// <summary>
        /// Rows are only added, changed or removed on the UI thread, in ProcessMessageInputQueue
        /// and the Clear button handler.
        /// </summary>
        private ListViewNF lvActivity;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.ColumnHeader columnHeader4;
        private System.Windows.Forms.CheckBox chkLogIncoming;
        private System.Windows.Forms.CheckBox chkLogOutgoing;
        private System.Windows.Forms.Button btnSaveActivityLog;
        private System.Windows.Forms.Button btnClearActivityLog;

        /// <summary>
        /// Constructor.
        /// </summary>
        public DevicePanelParentT7()
        {
            // Builds all child controls and wires their events; device set-up is left to the Load
            // handler.
            InitializeComponent();
        }

        /// <summary>
        /// Event handler for Resize event.
        /// Resize the display and controls when the device panel is resized.
        /// </summary>
        /// <param name="sender">Control that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void flowLayoutPanel1_Resize(object sender, System.EventArgs e)
        {
            // Fits the panel around the flow panel below the header: height is its top plus its
            // height plus twice its bottom margin, e.g. 34 + 533 + 2 × 3 = 573 with the designer
            // values and the default margin of 3; width stays DEFAULT_WIDTH.
            Size = new Size ( DEFAULT_WIDTH, flowLayoutPanel1.Top + flowLayoutPanel1.Height + flowLayoutPanel1.Margin.Bottom * 2 );
        }

        /// <summary>
        ///  Event handler for CheckedChange event.
        ///  Make activity log visible if it is being displayed.  Don't show it if it is hidden.
        /// </summary>
        /// <param name="sender">Control that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void chkDisplayActivityLog_CheckedChanged(object sender, EventArgs e)
        {
            // Only toggles visibility; the timer keeps moving queued messages into the list while
            // the panel is hidden.
            panelStatus.Visible = chkDisplayActivityLog.Checked;
        }

        /// <summary>
        ///  Event handler for CheckedChange event.
        ///  Make the device configuration visible if it is to be displayed.  Don't show it if it is hidden.
        /// </summary>
        /// <param name="sender">Control that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void chkDisplayConfiguration_CheckedChanged(object sender, EventArgs e)
        {
            // Visibility only; the baud rate, send and close controls keep their state while
            // hidden.
            panelConfiguration.Visible = chkDisplayConfiguration.Checked;
        }

        /// <summary>
        /// Event handler for Load event.
        /// Initializes the panel from the device and loads the settings.
        /// </summary>
        /// <param name="sender">Control that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void DevicePanelParentT7_Load ( object sender, EventArgs e )
        {
            // Created before any device event is subscribed, because every handler below enqueues
            // into it.
            mLogMessages = new Queue <MessageEventArgs> ();

            // Throws InvalidCastException when Device holds any other type, so this panel must be
            // given a T7.
            mT7Parent = (T7) Device;

            picDeviceIcon.Image = Device.GetIcon().ToBitmap();

            // Open and close handlers only log and, on close, persist settings; added and removed
            // devices also refresh the count label.
            mT7Parent.OnOpened += new EventHandler ( DevicePanelParentT7_OnOpened );
            mT7Parent.OnClosed += new EventHandler ( DevicePanelParentT7_OnClosed );

            mT7Parent.OnDeviceAdded += new EventHandler(DevicePanelParentT7_OnDeviceAdded);
            mT7Parent.OnDeviceRemoved += new EventHandler(DevicePanelParentT7_OnDeviceRemoved);
            mT7Parent.OnError += new ErrorMessageEventHandler(DevicePanelParentT7_OnError);

            // The initial count comes from the Devices array; later updates in UpdateDeviceCount
            // read DeviceCount instead.
            lblDeviceCount.Text = mT7Parent.Devices.Length.ToString();

            // Shows the current rate as text; it need not match one of the five list entries.
            cbBaudRate.Text = mT7Parent.BaudRate.ToString();

            lblProduct.Text = mT7Parent.ToString();
            panelStatus.Visible = false;
            // Starts draining the log queue; with no Interval set in the designer the WinForms
            // timer fires every 100 ms.
            RefreshTimer.Enabled = true;

            // Runs last, after the status panel was hidden, so a saved ShowActivityLog of true
            // shows it again through the checkbox handler.
            LoadSettings();
        }

        /// <summary>
        /// Only enqueues under the lock and leaves the label to UpdateDeviceCount, which marshals
        /// itself to the UI thread. The sender is cast to IDevice, so the row shows that device's
        /// serial number.
        /// </summary>
        private void DevicePanelParentT7_OnDeviceAdded(object sender, EventArgs e)
        {
            lock (mLogMessages) mLogMessages.Enqueue(new MessageEventArgs((IDevice)sender, "Device added."));

            UpdateDeviceCount();
        }

        /// <summary>
        /// Same pattern as the add handler, with a different message text.
        /// </summary>
        private void DevicePanelParentT7_OnDeviceRemoved(object sender, EventArgs e)
        {
            lock (mLogMessages) mLogMessages.Enqueue(new MessageEventArgs((IDevice)sender, "Device removed."));

            UpdateDeviceCount();
        }

        /// <summary>
        /// Callable from any thread: off the UI thread it queues itself with BeginInvoke and
        /// returns at once, so the label is only ever written on the UI thread.
        /// </summary>
        public void UpdateDeviceCount()
        {
            if (InvokeRequired)
            {
                // The lambda calls this same method again, which then finds InvokeRequired false
                // on the UI thread and takes the else branch.
                MethodInvoker invoker = () => { UpdateDeviceCount(); };
                this.BeginInvoke(invoker);
                return; // Must return because the BeginInvoke() will call this function.
            }
            else
            {
                lblDeviceCount.Text = mT7Parent.DeviceCount.ToString();
            }
        }

        /// <summary>
        /// Loads settings from XML file.
        /// </summary>
        private void LoadSettings ()
        {
            try
            {
                // XmlRead is keyed by the device; the first failure here or while applying the
                // values stops the remaining assignments and is logged below.
                DevicePanelSettingsParentT7 settings = DevicePanelSettingsParentT7.XmlRead(mT7Parent);
                chkDisplayConfiguration.Checked = settings.ShowConfiguration;
                chkDisplayActivityLog.Checked = settings.ShowActivityLog;
                Parent.Location = settings.WindowLocation;
                // A stored size with a zero width or height, e.g. 0 × 500, falls back to 637 ×
                // 571, the same as the designer size.
                Parent.Size = (settings.WindowSize.Width != 0 && settings.WindowSize.Height != 0) ? settings.WindowSize : new Size ( 637, 571 );
            }
            catch (Exception e)
            {
                // Goes to the activity log queue and appears on the next timer tick.
                Log("Caught exception in DevicePanelPartT7 LoadSettings(): " + e.Message);
            }
        }


        /// <summary>
        /// Saves settings to XML file.
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                // Built fresh from the current checkbox states and the parent window's location
                // and size, so every field is overwritten on each save.
                DevicePanelSettingsParentT7 settings = new DevicePanelSettingsParentT7();
                settings.ShowConfiguration = chkDisplayConfiguration.Checked;
                settings.ShowActivityLog = chkDisplayActivityLog.Checked;
                settings.WindowLocation = Parent.Location;
                settings.WindowSize = Parent.Size;
                // Write failures are caught and logged, not thrown to the close handler.
                settings.XmlWrite(mT7Parent);
            }
            catch (Exception e)
            {
                Log("Caught exception in SaveSettings(): " + e.Message);
            }
        }

        /// <summary>
        /// Event handler for Error event.  Simple reports the error in the log window.
        /// </summary>
        /// <param name="args">The error message.</param>
        private void DevicePanelParentT7_OnError(ErrorMessageEventArgs args)
        {
            // Routed through Log, so the row is tagged with mDevice's serial number.
            Log(args.Message);
        }

        /// <summary>
        /// Event handler for Closed event.
        /// Stops the refresh timer and saves the settings.
        /// </summary>
        /// <param name="sender">Object that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void DevicePanelParentT7_OnClosed(object sender, EventArgs e)
        {
            // Stopped first, so from here on queued messages, including the one logged below, stay
            // in the queue until the timer is enabled again.
            RefreshTimer.Enabled = false;

            Log ( "Port closed on device: " + Device.Connection );

            // Settings are saved when the device closes, not when the panel is disposed; this is
            // the only call to SaveSettings.
            SaveSettings();
        }

        /// <summary>
        /// Event Handler for Opened event.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DevicePanelParentT7_OnOpened(object sender, EventArgs e)
        {
            // Uses the sender's text to name what opened.
            Log(sender.ToString() + " Opened.");
        }

        /// <summary>
        /// Device - Device associated with this panel.
        /// </summary>
        public override IDevice Device
        {
            // Pass-through to the base property; Load casts whatever is stored here.
            get
			{
                return base.Device;
            }
            set
			{
                base.Device = value;
            }
        }

		/// <summary>
        /// Event handler for Button Click event.
        /// Show a save file dialog to allow the user to select a file to save the activity log to.
        /// </summary>
        /// <param name="sender">Control that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void btnSaveActivityLogToFile_Click(object sender, EventArgs e)
        {

            SaveFileDialog saveFileDialog = new SaveFileDialog ();

            saveFileDialog.Title = SAVE_FILE_DIALOG_TITLE;
            saveFileDialog.InitialDirectory = Environment.GetFolderPath ( Environment.SpecialFolder.Personal );
            saveFileDialog.Filter = LOG_FILE_FILTER;
            saveFileDialog.FilterIndex = 3; // 3 = my log file extension (LOG_FILE_EXTENSION) and filter (LOG_FILE_FILTER)
            saveFileDialog.RestoreDirectory = true;
            // mDevice?. gives an empty name part when mDevice is null, e.g. " Activity.log".
            saveFileDialog.FileName = mDevice?.ToString() + " Activity" + LOG_FILE_EXTENSION;

            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {
                // Save the log off to file.

                if ( !InvokeRequired )
                    Cursor = Cursors.WaitCursor; // Just to show we are accessing the drive.

                // Exceptions from the write loop are caught, so the stream below is closed either
                // way.
                Stream fileStream = saveFileDialog.OpenFile();
                StreamWriter sw = new StreamWriter(fileStream);

                try
                {
                    sw.WriteLine("Time,Serial No.,Description,Repeat");
                    foreach (ListViewItem item in lvActivity.Items)
                    {
                        // One comma-joined line per row in column order: time, serial,
                        // description, repeat.
                        sw.WriteLine(item.SubItems[0].Text + "," + item.SubItems[1].Text + "," + item.SubItems[2].Text + "," + item.SubItems[3].Text);
                    }
                    sw.Flush();
                }
                catch (Exception ex)
                {
                    Log("Caught exception saving activity data to file:" + ex);
                }
                fileStream.Flush();
                fileStream.Close();

                Log ( "Saved activity log to file: " + saveFileDialog.FileName );

            }

            // Runs whether or not the dialog was accepted, restoring any wait cursor set above.
            if ( !InvokeRequired )
                Cursor = Cursors.Default; // Back to original cursor.
        }

        /// <summary>
        /// Event handler for CheckedChanged event.
        /// If checked, subscribe to the devices OnDataSent event.  If not checked
        /// ensure the device has been unsubscribed from the OnDataSend event.
        /// </summary>
        /// <param name="sender">Event sender (UI Control).</param>
        /// <param name="e">Event aargments.</param>
        private void chkLogOutgoing_CheckedChanged(object sender, EventArgs e)
        {
            // The box starts unchecked and LoadSettings does not set it, so no outgoing messages
            // are logged until the user ticks it.
            if ( chkLogOutgoing.Checked == true )
            {
                mT7Parent.OnDataSent += new MessageEventHandler(DevicePanelParentT7_OnDataSent);
            }
            else
            {
                // Removing a new delegate detaches the one added above, because delegates compare
                // equal by target and method.
                mT7Parent.OnDataSent -= new MessageEventHandler(DevicePanelParentT7_OnDataSent);
            }
        }

        private void DevicePanelParentT7_OnDataSent(MessageEventArgs args)
        {
            // The args carry their own device and timestamp, which become the row's serial and
            // time.
            lock (mLogMessages) mLogMessages.Enqueue(args);
        }

        /// <summary>
        /// Event handler for CheckedChanged event.
        /// If checked, subscribes to the OnDataReceived event of the device (T7 Bus)
        /// receiving the incoming message(s).  If not checked, unsubscribes from the
        /// event.
        /// </summary>
        /// <param name="sender">Event sender (UI Control).</param>
        /// <param name="e">Event arguments.</param>
        private void chkLogInComming_CheckedChanged(object sender, EventArgs e)
        {
            // Same subscribe and detach pattern as the outgoing box, for received data.
            if ( chkLogIncoming.Checked == true )
            {
                mT7Parent.OnDataReceived += new MessageEventHandler(DevicePanelParentT7_OnDataReceived);
            }
            else
            {
                mT7Parent.OnDataReceived -= new MessageEventHandler(DevicePanelParentT7_OnDataReceived);
            }
        }

        /// <summary>
        /// Event handler forDataReceived event.  Called when a response is received from a device
        /// connected via the T7 bus.
        /// </summary>
        /// <param name="args">Incoming message from device.</param>
        private void DevicePanelParentT7_OnDataReceived(MessageEventArgs args)
        {
            // Same hand-off as the sent handler.
            lock (mLogMessages) mLogMessages.Enqueue(args);
        }

        /// <summary>
        /// Log a string to the activity log.
        /// </summary>
        /// <param name="message">Message to be displayed in the message log.</param>
        private void Log(string message)
        {
            // Rows from Log carry mDevice, so ProcessMessageInputQueue reads that device's serial
            // number for them.
            MessageEventArgs args = new MessageEventArgs ( mDevice, message );
            lock (mLogMessages) mLogMessages.Enqueue(args);
        }

        /// <summary>
        /// Event handler for RefreshTimer.Tick() event.
        /// Whenever it ticks, process the message queue.  This will populate new items or update
        /// repeat items in the log window.
        /// </summary>
        /// <param name="sender">Timer that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void RefreshTimer_Tick ( object sender, EventArgs e )
        {
            // Runs on the UI thread, which is why the list is only touched from here.
            ProcessMessageInputQueue();
        }

        /// <summary>
        /// Synchronous function that moves messages from the message queue on the UI thread
        /// into messages in the activity log.  If the message is already in the log and being repeated
        /// the message is simply updated with the timestamp and repeat count.  Otherwise
        /// all fields are populated with the message data.
        /// </summary>
        private void ProcessMessageInputQueue ()
        {
            // Holds the last row added or updated, used after the loop to trim and scroll; it
            // stays null if the queue held only null entries.
            ListViewItem item = null;

            // Check for queueu has messages...

            if (mLogMessages.Count > 0)
            {
                // BeginUpdate and EndUpdate suppress repainting while a batch of rows changes, and
                // the finally makes EndUpdate run even if a step inside the loop throws.
                lvActivity.BeginUpdate();
                try
                {
                    // Keeps draining until empty, so messages enqueued by other threads while this
                    // loop runs are shown in the same tick.
                    while (mLogMessages.Count > 0)
                    {
                        MessageEventArgs args;
                        lock (mLogMessages) args = mLogMessages.Dequeue();

                        // Null entries are dropped without a row.
                        if ( args != null )
                        {
                            bool repeat = false;

                            if (lvActivity.Items.Count > 0)
                            {
                                // Check to see if this one is a repeat event.
                                item = lvActivity.Items[lvActivity.Items.Count - 1];

                                // Only the newest row is compared, and only by description, so the
                                // same text from a different device still counts as a repeat,
                                // while A, B, A gives three rows.
                                if (item != null && item.SubItems[COL_DESCRIPTION_INDEX].Text == args.Data)
                                {
                                    // The row's time moves to the latest occurrence; the first
                                    // occurrence's time is not kept.
                                    item.Text = args.TimeStamp.ToShortDateString() + " " + args.TimeStamp.ToLongTimeString();

                                    // The count is stored as text and parsed each time, e.g. "0"
                                    // becomes "1" on the first repeat, so a message seen three
                                    // times in a row shows 2.
                                    item.SubItems[COL_REPEAT_INDEX].Text = ((int.Parse(item.SubItems[COL_REPEAT_INDEX].Text)) + 1).ToString();
                                    repeat = true;
                                }
                            }

                            if (!repeat)
                            {
                                // Time text is the short date followed by the long time, both in
                                // the current culture.
                                item = lvActivity.Items.Add(args.TimeStamp.ToShortDateString() + " " + args.TimeStamp.ToLongTimeString());

                                // Sub-items are added in the order the COL_ indices expect.
                                item.SubItems.Add(args.Device.SerialNumber.ToString());
                                item.SubItems.Add(args.Data);
                                // A first occurrence starts at 0, so this column counts extra
                                // occurrences, not total ones.
                                item.SubItems.Add("0"); // Repeat count.
                            }
                        }
                    }

                    // Remove the all the old counters/messages.
                    if ( item != null && lvActivity.Items.Count > 0 )
                    {
                        // Removing at index 0 drops the oldest rows, since new rows are always
                        // appended at the end.
                        while ( lvActivity.Items.Count > MAX_ACTIVITY_LOG_ENTRIES )
                        {
                            lvActivity.Items.RemoveAt(0);
                        }
                        // Scrolls to the newest affected row, which is the last one because only
                        // the last row is ever updated.
                        item.EnsureVisible();
                    }
                }
                finally
                {
                    lvActivity.EndUpdate();
                }
            }
        }

        private void nudRefreshDisplayInterval_ValueChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Event handler for the SelectedIndexChanged event on the baud rate picklist.
        /// Sets the baud rate based on what the user selects from the pick list.
        /// </summary>
        /// <param name="sender">Control that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void cbBaudRateCode_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Passes the list position, 0 for 115200 through 4 for 9600, cast to T7.BaudRateCode.
            mT7Parent.SetBaudRate((T7.BaudRateCode)cbBaudRate.SelectedIndex);
        }

        /// <summary>
        /// Event handler for the Click event for the clear activity log button.
        /// </summary>
        /// <param name="sender">Button that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void btnClearActivityLog_Click(object sender, EventArgs e)
        {
            // Clears only the visible rows; messages still waiting in mLogMessages appear on the
            // next tick.
            lvActivity.Items.Clear();
        }

        /// <summary>
        /// Event handler for Click event.
        /// Saves contents of activity log to file.
        /// </summary>
        /// <param name="sender">The button.</param>
        /// <param name="e">Arguments.</param>
        private void btnSaveActivityLog_Click(object sender, EventArgs e)
        {
            SaveFileDialog saveFileDialog = new SaveFileDialog();

            saveFileDialog.Title = SAVE_FILE_DIALOG_TITLE;
            saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            saveFileDialog.Filter = LOG_FILE_FILTER;
            saveFileDialog.FilterIndex = 3; // 3 = my log file extension (LOG_FILE_EXTENSION) and filter (LOG_FILE_FILTER)
            saveFileDialog.RestoreDirectory = true;
            saveFileDialog.FileName = mDevice.ToString() + " Activity" + LOG_FILE_EXTENSION;

            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {
                // Save the log off to file.
                if (!InvokeRequired)
                    Cursor = Cursors.WaitCursor; // Just to show we are accessing the drive.

                Stream fileStream;
                // OpenFile returns null when no file name was chosen. The write and the "saved"
                // message are then skipped.
                if ((fileStream = saveFileDialog.OpenFile()) != null)
                {
                    // Writes a header line and one comma-separated line per row, in column order.
                    StreamWriter sw = new StreamWriter(fileStream);

                    try
                    {
                        sw.WriteLine("Time,Serial No.,Description,Repeat");
                        foreach (ListViewItem item in lvActivity.Items)
                        {
                            sw.WriteLine(item.SubItems[0].Text + "," + item.SubItems[1].Text + "," + item.SubItems[2].Text + "," + item.SubItems[3].Text);
                        }
                        sw.Flush();
                        // Logged inside the try, so it is skipped when any write throws.
                        Log("Saved activity log to file: " + saveFileDialog.FileName);
                    }
                    catch (Exception ex)
                    {
                        Log("Caught exception saving activity data to file:" + ex.ToString());
                    }
                    // Runs whether or not writing succeeded, so the file is released either way.
                    fileStream.Flush();
                    fileStream.Close();
                }
            }

            if (!InvokeRequired)
                Cursor = Cursors.Default; // Back to original cursor.

        }

        /// <summary>
        /// Event handler for Click event from send button.
        /// Processes the command string and sends the command to the devices on the SEI Bus.
        /// </summary>
        /// <param name="sender">Button.</param>
        /// <param name="e">Arguments.</param>
        private void btnSend_Click(object sender, EventArgs e)
        {
            try
            {
                // Splits on comma, space, period and hyphen, so "01 A2-ff" gives three tokens; two
                // adjacent separators give an empty token, which byte.Parse rejects.
                string[] tokens = txtOutput.Text.Trim().Split(new char[] { ',', ' ', '.', '-' });

                // One byte per token; the loop fills every slot or throws before anything is sent.
                byte[] command = new byte[tokens.Length];
                // Reply buffer of 20 bytes, while replyLength below offers 10; SendReceive
                // receives both by reference.
                byte[] reply = new byte[20];

                int replyLength;
                for (int i = 0; i < tokens.Length; i++)
                {
                    // AllowHexSpecifier reads bare hex digits only: "ff" gives 255, while "0xff"
                    // or "1FF" throw and are logged by the catch below.
                    command[i] = byte.Parse(tokens[i], NumberStyles.AllowHexSpecifier);
                }

                // replyLength is passed by reference, so SendReceive may change it. It is set again
                // on every send.
                replyLength = 10;

                // The send length is the number of parsed tokens, which always equals
                // command.Length.
                mT7Parent.SendReceive(command, tokens.Length, ref reply, ref replyLength, 150);
            }
            catch (Exception ex)
            {
                // Parse, overflow and send failures all end here; because parsing finishes before
                // SendReceive, a bad token means nothing is sent.
                Log("Caught exception trying to send data to SEI Bus: " + ex.Message);
            }
        }

        /// <summary>
        /// Event handler for Click event.
        /// Closes the T7 parent device.
        /// </summary>
        /// <param name="sender">Button that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void btnClose_Click(object sender, EventArgs e)
        {
            try
            {
                // Failures are logged rather than thrown out of the click handler.
                mT7Parent.Close();
            }
            catch (Exception ex)
            {
                Log("Caught exception trying to close T7 Parent device: " + ex.Message);
            }
        }

        /// <summary>
        /// Event handler for baud rate text SelectedIndexChanged event.
        /// Sets the baud rate of the T7 Parent.
        /// </summary>
        /// <param name="sender">Text box that generated the event.</param>
        /// <param name="e">Event arguments.</param>
        private void cbBaudRate_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Parses the combo text as a decimal integer, e.g. "19200" gives 19200;
                // non-numeric text is caught and logged together with the text.
                mT7Parent.BaudRate = int.Parse(cbBaudRate.Text);
            }
            catch (Exception ex)
            {
                Log("Caught exception trying to set baud rate: " + cbBaudRate.Text + ": " + ex.Message);
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components owns the timer and tooltip, which were created with it in
            // InitializeComponent, so disposing it releases them.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the header controls sit above flowLayoutPanel1, which stacks
        /// panelConfiguration, hidden at first, over panelStatus; it wires the checkbox, button,
        /// combo and timer handlers and the Load handler.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.RefreshTimer = new System.Windows.Forms.Timer(this.components);
            this.lblProduct = new System.Windows.Forms.Label();
            this.picDeviceIcon = new System.Windows.Forms.PictureBox();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.chkDisplayConfiguration = new System.Windows.Forms.CheckBox();
            this.chkDisplayActivityLog = new System.Windows.Forms.CheckBox();
            this.lblDevices = new System.Windows.Forms.Label();
            this.lblDeviceCount = new System.Windows.Forms.Label();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.panelConfiguration = new System.Windows.Forms.Panel();
            this.lblBaudrate = new System.Windows.Forms.Label();
            this.txtOutput = new System.Windows.Forms.TextBox();
            this.lblCommand = new System.Windows.Forms.Label();
            this.btnSend = new System.Windows.Forms.Button();
            this.lblOutputInstructions = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            this.cbBaudRate = new System.Windows.Forms.ComboBox();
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
            ((System.ComponentModel.ISupportInitialize)(this.picDeviceIcon)).BeginInit();
            this.flowLayoutPanel1.SuspendLayout();
            this.panelConfiguration.SuspendLayout();
            this.panelStatus.SuspendLayout();
            this.SuspendLayout();
            // 
            // RefreshTimer
            // 
            this.RefreshTimer.Tick += new System.EventHandler(this.RefreshTimer_Tick);
            // 
            // lblProduct
            // 
            this.lblProduct.AutoSize = true;
            this.lblProduct.Location = new System.Drawing.Point(35, 13);
            this.lblProduct.Name = "lblProduct";
            this.lblProduct.Size = new System.Drawing.Size(22, 13);
            this.lblProduct.TabIndex = 1;
            this.lblProduct.Text = "NA";
            this.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // picDeviceIcon
            // 
            this.picDeviceIcon.Location = new System.Drawing.Point(3, 3);
            this.picDeviceIcon.Name = "picDeviceIcon";
            this.picDeviceIcon.Size = new System.Drawing.Size(28, 25);
            this.picDeviceIcon.TabIndex = 39;
            this.picDeviceIcon.TabStop = false;
            this.toolTip1.SetToolTip(this.picDeviceIcon, "Indicates the actual input state of bit 0.  State is low when light is on.");
            // 
            // toolTip1
            // 
            this.toolTip1.AutomaticDelay = 0;
            this.toolTip1.AutoPopDelay = 30000;
            this.toolTip1.InitialDelay = 50;
            this.toolTip1.ReshowDelay = 50;
            // 
            // chkDisplayConfiguration
            // 
            this.chkDisplayConfiguration.AutoSize = true;
            this.chkDisplayConfiguration.FlatAppearance.BorderSize = 2;
            this.chkDisplayConfiguration.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkDisplayConfiguration.Location = new System.Drawing.Point(410, 11);
            this.chkDisplayConfiguration.Margin = new System.Windows.Forms.Padding(2);
            this.chkDisplayConfiguration.Name = "chkDisplayConfiguration";
            this.chkDisplayConfiguration.Size = new System.Drawing.Size(88, 17);
            this.chkDisplayConfiguration.TabIndex = 76;
            this.chkDisplayConfiguration.Text = "Configuration";
            this.toolTip1.SetToolTip(this.chkDisplayConfiguration, "Check to display configuration.");
            this.chkDisplayConfiguration.UseVisualStyleBackColor = true;
            this.chkDisplayConfiguration.CheckedChanged += new System.EventHandler(this.chkDisplayConfiguration_CheckedChanged);
            // 
            // chkDisplayActivityLog
            // 
            this.chkDisplayActivityLog.AutoSize = true;
            this.chkDisplayActivityLog.FlatAppearance.BorderSize = 2;
            this.chkDisplayActivityLog.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkDisplayActivityLog.Location = new System.Drawing.Point(325, 11);
            this.chkDisplayActivityLog.Margin = new System.Windows.Forms.Padding(2);
            this.chkDisplayActivityLog.Name = "chkDisplayActivityLog";
            this.chkDisplayActivityLog.Size = new System.Drawing.Size(81, 17);
            this.chkDisplayActivityLog.TabIndex = 75;
            this.chkDisplayActivityLog.Text = "Activity Log";
            this.toolTip1.SetToolTip(this.chkDisplayActivityLog, "Check to display activity log.");
            this.chkDisplayActivityLog.UseVisualStyleBackColor = true;
            this.chkDisplayActivityLog.CheckedChanged += new System.EventHandler(this.chkDisplayActivityLog_CheckedChanged);
            // 
            // lblDevices
            // 
            this.lblDevices.AutoSize = true;
            this.lblDevices.Location = new System.Drawing.Point(239, 13);
            this.lblDevices.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblDevices.Name = "lblDevices";
            this.lblDevices.Size = new System.Drawing.Size(49, 13);
            this.lblDevices.TabIndex = 73;
            this.lblDevices.Text = "Devices:";
            this.lblDevices.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblDeviceCount
            // 
            this.lblDeviceCount.AutoSize = true;
            this.lblDeviceCount.Location = new System.Drawing.Point(289, 13);
            this.lblDeviceCount.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblDeviceCount.Name = "lblDeviceCount";
            this.lblDeviceCount.Size = new System.Drawing.Size(22, 13);
            this.lblDeviceCount.TabIndex = 74;
            this.lblDeviceCount.Text = "NA";
            this.lblDeviceCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.flowLayoutPanel1.AutoSize = true;
            this.flowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
            this.flowLayoutPanel1.Controls.Add(this.panelConfiguration);
            this.flowLayoutPanel1.Controls.Add(this.panelStatus);
            this.flowLayoutPanel1.Location = new System.Drawing.Point(3, 34);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(631, 533);
            this.flowLayoutPanel1.TabIndex = 77;
            // 
            // panelConfiguration
            // 
            this.panelConfiguration.Controls.Add(this.lblBaudrate);
            this.panelConfiguration.Controls.Add(this.txtOutput);
            this.panelConfiguration.Controls.Add(this.lblCommand);
            this.panelConfiguration.Controls.Add(this.btnSend);
            this.panelConfiguration.Controls.Add(this.lblOutputInstructions);
            this.panelConfiguration.Controls.Add(this.btnClose);
            this.panelConfiguration.Controls.Add(this.cbBaudRate);
            this.panelConfiguration.Location = new System.Drawing.Point(3, 3);
            this.panelConfiguration.Name = "panelConfiguration";
            this.panelConfiguration.Size = new System.Drawing.Size(625, 80);
            this.panelConfiguration.TabIndex = 56;
            this.panelConfiguration.Visible = false;
            // 
            // lblBaudrate
            // 
            this.lblBaudrate.AutoSize = true;
            this.lblBaudrate.Location = new System.Drawing.Point(11, 13);
            this.lblBaudrate.Name = "lblBaudrate";
            this.lblBaudrate.Size = new System.Drawing.Size(61, 13);
            this.lblBaudrate.TabIndex = 45;
            this.lblBaudrate.Text = "Baud Rate:";
            this.lblBaudrate.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtOutput
            // 
            this.txtOutput.Location = new System.Drawing.Point(97, 51);
            this.txtOutput.Name = "txtOutput";
            this.txtOutput.Size = new System.Drawing.Size(295, 20);
            this.txtOutput.TabIndex = 55;
            this.toolTip1.SetToolTip(this.txtOutput, "Enter a command to be sent to one or more connected devices.");
            // 
            // lblCommand
            // 
            this.lblCommand.AutoSize = true;
            this.lblCommand.Location = new System.Drawing.Point(11, 55);
            this.lblCommand.Name = "lblCommand";
            this.lblCommand.Size = new System.Drawing.Size(57, 13);
            this.lblCommand.TabIndex = 45;
            this.lblCommand.Text = "Command:";
            this.lblCommand.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // btnSend
            // 
            this.btnSend.Location = new System.Drawing.Point(398, 49);
            this.btnSend.Name = "btnSend";
            this.btnSend.Size = new System.Drawing.Size(70, 23);
            this.btnSend.TabIndex = 51;
            this.btnSend.Text = "Send";
            this.toolTip1.SetToolTip(this.btnSend, "Click to send the command to one or more connected devices.");
            this.btnSend.UseVisualStyleBackColor = true;
            this.btnSend.Click += new System.EventHandler(this.btnSend_Click);
            // 
            // lblOutputInstructions
            // 
            this.lblOutputInstructions.AutoSize = true;
            this.lblOutputInstructions.Enabled = false;
            this.lblOutputInstructions.Location = new System.Drawing.Point(94, 35);
            this.lblOutputInstructions.Name = "lblOutputInstructions";
            this.lblOutputInstructions.Size = new System.Drawing.Size(213, 13);
            this.lblOutputInstructions.TabIndex = 45;
            this.lblOutputInstructions.Text = "Output in hex. Separate bytes with a space.";
            this.lblOutputInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(170, 7);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(70, 23);
            this.btnClose.TabIndex = 48;
            this.btnClose.Text = "Close";
            this.toolTip1.SetToolTip(this.btnClose, "Closed the port and all connected devices.");
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // cbBaudRate
            // 
            this.cbBaudRate.FormattingEnabled = true;
            this.cbBaudRate.Items.AddRange(new object[] {
            "115200",
            "57600",
            "38400",
            "19200",
            "9600"});
            this.cbBaudRate.Location = new System.Drawing.Point(94, 9);
            this.cbBaudRate.Name = "cbBaudRate";
            this.cbBaudRate.Size = new System.Drawing.Size(70, 21);
            this.cbBaudRate.TabIndex = 46;
            this.toolTip1.SetToolTip(this.cbBaudRate, "Select a new baud rate.  The baud rate will be updated for all connected devices.");
            this.cbBaudRate.SelectedIndexChanged += new System.EventHandler(this.cbBaudRate_SelectedIndexChanged);
            // 
            // panelStatus
            // 
            this.panelStatus.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelStatus.BackColor = System.Drawing.Color.Transparent;
            this.panelStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelStatus.Controls.Add(this.lvActivity);
            this.panelStatus.Controls.Add(this.chkLogIncoming);
            this.panelStatus.Controls.Add(this.chkLogOutgoing);
            this.panelStatus.Controls.Add(this.btnSaveActivityLog);
            this.panelStatus.Controls.Add(this.btnClearActivityLog);
            this.panelStatus.Location = new System.Drawing.Point(3, 89);
            this.panelStatus.Name = "panelStatus";
            this.panelStatus.Size = new System.Drawing.Size(625, 441);
            this.panelStatus.TabIndex = 1;
            // 
            // lvActivity
            // 
            this.lvActivity.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvActivity.CausesValidation = false;
            this.lvActivity.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4});
            this.lvActivity.HideSelection = false;
            this.lvActivity.Location = new System.Drawing.Point(3, 32);
            this.lvActivity.Name = "lvActivity";
            this.lvActivity.ShowItemToolTips = true;
            this.lvActivity.Size = new System.Drawing.Size(617, 404);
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
            this.columnHeader2.Width = 70;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Description";
            this.columnHeader3.Width = 331;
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
            this.toolTip1.SetToolTip(this.chkLogIncoming, "Click to view messages received from connected device(s).");
            this.chkLogIncoming.UseVisualStyleBackColor = true;
            this.chkLogIncoming.CheckedChanged += new System.EventHandler(this.chkLogInComming_CheckedChanged);
            // 
            // chkLogOutgoing
            // 
            this.chkLogOutgoing.AutoSize = true;
            this.chkLogOutgoing.Location = new System.Drawing.Point(3, 6);
            this.chkLogOutgoing.Name = "chkLogOutgoing";
            this.chkLogOutgoing.Size = new System.Drawing.Size(141, 17);
            this.chkLogOutgoing.TabIndex = 10;
            this.chkLogOutgoing.Text = "Log Outgoing Messages";
            this.toolTip1.SetToolTip(this.chkLogOutgoing, "Click to view messages sent from host to connected device(s).");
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
            this.toolTip1.SetToolTip(this.btnSaveActivityLog, "Click to save the contents of the activity log to a file.");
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
            this.toolTip1.SetToolTip(this.btnClearActivityLog, "Click to clear the activity log.");
            this.btnClearActivityLog.UseVisualStyleBackColor = true;
            this.btnClearActivityLog.Click += new System.EventHandler(this.btnClearActivityLog_Click);
            // 
            // DevicePanelParentT7
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this.flowLayoutPanel1);
            this.Controls.Add(this.chkDisplayConfiguration);
            this.Controls.Add(this.chkDisplayActivityLog);
            this.Controls.Add(this.lblDevices);
            this.Controls.Add(this.lblDeviceCount);
            this.Controls.Add(this.picDeviceIcon);
            this.Controls.Add(this.lblProduct);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "DevicePanelParentT7";
            this.Size = new System.Drawing.Size(637, 571);
            this.Load += new System.EventHandler(this.DevicePanelParentT7_Load);
            ((System.ComponentModel.ISupportInitialize)(this.picDeviceIcon)).EndInit();
            this.flowLayoutPanel1.ResumeLayout(false);
            this.panelConfiguration.ResumeLayout(false);
            this.panelConfiguration.PerformLayout();
            this.panelStatus.ResumeLayout(false);
            this.panelStatus.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
