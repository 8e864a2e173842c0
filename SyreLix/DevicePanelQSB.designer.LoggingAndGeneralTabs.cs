using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Timers;
using System.Windows.Forms;

#pragma warning disable 1591

namespace SyreLix
{
    public partial class DevicePanelQSB : DevicePanel
    {
        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponentPart4()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DevicePanelQSB));
            this.txtDataLoggingStatus.ReadOnly = true;
            this.txtDataLoggingStatus.Size = new System.Drawing.Size(632, 36);
            this.txtDataLoggingStatus.TabIndex = 31;
            // 
            // grpDataLoggingSettings
            // 
            this.grpDataLoggingSettings.Controls.Add(this.label33);
            this.grpDataLoggingSettings.Controls.Add(this.lblChangeThreshold);
            this.grpDataLoggingSettings.Controls.Add(this.chkCaptureEncoderStatusChanges);
            this.grpDataLoggingSettings.Controls.Add(this.chkCaptureInputChanges);
            this.grpDataLoggingSettings.Controls.Add(this.nudEncoderCountThreshold);
            this.grpDataLoggingSettings.Controls.Add(this.nudSamplingPeriod);
            this.grpDataLoggingSettings.Controls.Add(this.lblIntervalTimerInfo);
            this.grpDataLoggingSettings.Location = new System.Drawing.Point(6, 65);
            this.grpDataLoggingSettings.Name = "grpDataLoggingSettings";
            this.grpDataLoggingSettings.Size = new System.Drawing.Size(632, 73);
            this.grpDataLoggingSettings.TabIndex = 28;
            this.grpDataLoggingSettings.TabStop = false;
            this.grpDataLoggingSettings.Text = "Capture Criteria";
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Location = new System.Drawing.Point(33, 49);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(106, 13);
            this.label33.TabIndex = 28;
            this.label33.Text = "Output Interval Rate:";
            this.label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblChangeThreshold
            // 
            this.lblChangeThreshold.AutoSize = true;
            this.lblChangeThreshold.Location = new System.Drawing.Point(11, 23);
            this.lblChangeThreshold.Name = "lblChangeThreshold";
            this.lblChangeThreshold.Size = new System.Drawing.Size(128, 13);
            this.lblChangeThreshold.TabIndex = 27;
            this.lblChangeThreshold.Text = "Count Change Threshold:";
            this.lblChangeThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // chkCaptureEncoderStatusChanges
            // 
            this.chkCaptureEncoderStatusChanges.AutoSize = true;
            this.chkCaptureEncoderStatusChanges.Location = new System.Drawing.Point(215, 21);
            this.chkCaptureEncoderStatusChanges.Name = "chkCaptureEncoderStatusChanges";
            this.chkCaptureEncoderStatusChanges.Size = new System.Drawing.Size(184, 17);
            this.chkCaptureEncoderStatusChanges.TabIndex = 25;
            this.chkCaptureEncoderStatusChanges.Text = "Capture Encoder Status Changes";
            this.toolTip1.SetToolTip(this.chkCaptureEncoderStatusChanges, "Capture encoder status changes.");
            this.chkCaptureEncoderStatusChanges.UseVisualStyleBackColor = true;
            // 
            // chkCaptureInputChanges
            // 
            this.chkCaptureInputChanges.AutoSize = true;
            this.chkCaptureInputChanges.Location = new System.Drawing.Point(405, 21);
            this.chkCaptureInputChanges.Name = "chkCaptureInputChanges";
            this.chkCaptureInputChanges.Size = new System.Drawing.Size(223, 17);
            this.chkCaptureInputChanges.TabIndex = 26;
            this.chkCaptureInputChanges.Text = "Capture Input Changes (QSB-D && QSB-M)";
            this.toolTip1.SetToolTip(this.chkCaptureInputChanges, "Capture input value changes. Only available for QSB-D and QSB-M.");
            this.chkCaptureInputChanges.UseVisualStyleBackColor = true;
            // 
            // nudEncoderCountThreshold
            // 
            this.nudEncoderCountThreshold.Location = new System.Drawing.Point(140, 19);
            this.nudEncoderCountThreshold.Maximum = new decimal(new int[] {
            65535,
            0,
            0,
            0});
            this.nudEncoderCountThreshold.Name = "nudEncoderCountThreshold";
            this.nudEncoderCountThreshold.Size = new System.Drawing.Size(65, 20);
            this.nudEncoderCountThreshold.TabIndex = 6;
            this.toolTip1.SetToolTip(this.nudEncoderCountThreshold, resources.GetString("nudEncoderCountThreshold.ToolTip"));
            this.nudEncoderCountThreshold.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nudEncoderCountThreshold.ValueChanged += new System.EventHandler(this.nudEncoderCountThreshold_ValueChanged);
            // 
            // lblIntervalTimerInfo
            // 
            this.lblIntervalTimerInfo.Location = new System.Drawing.Point(211, 47);
            this.lblIntervalTimerInfo.Name = "lblIntervalTimerInfo";
            this.lblIntervalTimerInfo.Size = new System.Drawing.Size(415, 16);
            this.lblIntervalTimerInfo.TabIndex = 24;
            this.lblIntervalTimerInfo.Text = "* 1.9 ms =";
            this.lblIntervalTimerInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // grpExcelLogging
            //
            this.grpExcelLogging.Controls.Add(this.chkRecycleSampleCounter);
            this.grpExcelLogging.Controls.Add(this.chkStreamEncoderStatusChangeToExcel);
            this.grpExcelLogging.Controls.Add(this.chkStreamInputChangeToExcel);
            this.grpExcelLogging.Controls.Add(this.chkStreamEncoderChangeToExcel);
            this.grpExcelLogging.Controls.Add(this.chkStreamToExcel);
            this.grpExcelLogging.Location = new System.Drawing.Point(5, 144);
            this.grpExcelLogging.Name = "grpExcelLogging";
            this.grpExcelLogging.Size = new System.Drawing.Size(633, 50);
            this.grpExcelLogging.TabIndex = 30;
            this.grpExcelLogging.TabStop = false;
            this.grpExcelLogging.Text = "Excel Logging";
            //
            // chkRecycleSampleCounter
            //
            this.chkRecycleSampleCounter.AutoSize = true;
            this.chkRecycleSampleCounter.Location = new System.Drawing.Point(325, 21);
            this.chkRecycleSampleCounter.Name = "chkRecycleSampleCounter";
            this.chkRecycleSampleCounter.Size = new System.Drawing.Size(143, 17);
            this.chkRecycleSampleCounter.TabIndex = 21;
            this.chkRecycleSampleCounter.Text = "Recycle Sample Counter";
            this.toolTip1.SetToolTip(this.chkRecycleSampleCounter, "Click to cause the Samples Collected counter to be reset to zero and to begin ove" +
                    "rwriting previously streamed data.");
            this.chkRecycleSampleCounter.UseVisualStyleBackColor = true;
            //
            // chkStreamEncoderStatusChangeToExcel
            //
            this.chkStreamEncoderStatusChangeToExcel.AutoSize = true;
            this.chkStreamEncoderStatusChangeToExcel.Location = new System.Drawing.Point(119, 21);
            this.chkStreamEncoderStatusChangeToExcel.Name = "chkStreamEncoderStatusChangeToExcel";
            this.chkStreamEncoderStatusChangeToExcel.Size = new System.Drawing.Size(96, 17);
            this.chkStreamEncoderStatusChangeToExcel.TabIndex = 21;
            this.chkStreamEncoderStatusChangeToExcel.Text = "Status Change";
            this.toolTip1.SetToolTip(this.chkStreamEncoderStatusChangeToExcel, "Stream data to Excel when encoder status changes.");
            this.chkStreamEncoderStatusChangeToExcel.UseVisualStyleBackColor = true;
            this.chkStreamEncoderStatusChangeToExcel.CheckedChanged += new System.EventHandler(this.chkStreamEncoderStatusChangeToExcel_CheckedChanged);
            //
            // chkStreamInputChangeToExcel
            //
            this.chkStreamInputChangeToExcel.AutoSize = true;
            this.chkStreamInputChangeToExcel.Location = new System.Drawing.Point(225, 21);
            this.chkStreamInputChangeToExcel.Name = "chkStreamInputChangeToExcel";
            this.chkStreamInputChangeToExcel.Size = new System.Drawing.Size(90, 17);
            this.chkStreamInputChangeToExcel.TabIndex = 21;
            this.chkStreamInputChangeToExcel.Text = "Input Change";
            this.toolTip1.SetToolTip(this.chkStreamInputChangeToExcel, "Stream data to Excel when input value changes.");
            this.chkStreamInputChangeToExcel.UseVisualStyleBackColor = true;
            this.chkStreamInputChangeToExcel.CheckedChanged += new System.EventHandler(this.chkStreamInputChangeToExcel_CheckedChanged);
            //
            // chkStreamEncoderChangeToExcel
            //
            this.chkStreamEncoderChangeToExcel.AutoSize = true;
            this.chkStreamEncoderChangeToExcel.Location = new System.Drawing.Point(15, 21);
            this.chkStreamEncoderChangeToExcel.Name = "chkStreamEncoderChangeToExcel";
            this.chkStreamEncoderChangeToExcel.Size = new System.Drawing.Size(94, 17);
            this.chkStreamEncoderChangeToExcel.TabIndex = 21;
            this.chkStreamEncoderChangeToExcel.Text = "Count Change";
            this.toolTip1.SetToolTip(this.chkStreamEncoderChangeToExcel, "Stream data to Excel when encoder count changes. Uses the count change threshold." +
                    "");
            this.chkStreamEncoderChangeToExcel.UseVisualStyleBackColor = true;
            this.chkStreamEncoderChangeToExcel.CheckedChanged += new System.EventHandler(this.chkStreamEncoderChangeToExcel_CheckedChanged);
            // 
            // chkStreamToExcel
            // 
            this.chkStreamToExcel.Appearance = System.Windows.Forms.Appearance.Button;
            this.chkStreamToExcel.Enabled = false;
            this.chkStreamToExcel.Location = new System.Drawing.Point(477, 18);
            this.chkStreamToExcel.Name = "chkStreamToExcel";
            this.chkStreamToExcel.Size = new System.Drawing.Size(150, 23);
            this.chkStreamToExcel.TabIndex = 19;
            this.chkStreamToExcel.Text = "Start Streaming To Excel ";
            this.chkStreamToExcel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.toolTip1.SetToolTip(this.chkStreamToExcel, resources.GetString("chkStreamToExcel.ToolTip"));
            this.chkStreamToExcel.UseVisualStyleBackColor = true;
            this.chkStreamToExcel.CheckedChanged += new System.EventHandler(this.chkStreamToExcel_CheckedChanged);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(7, 41);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(101, 13);
            this.label4.TabIndex = 29;
            this.label4.Text = "Samples To Collect:";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // panelConnectionClosed5
            // 
            this.panelConnectionClosed5.BackColor = System.Drawing.SystemColors.Control;
            this.panelConnectionClosed5.Controls.Add(this.label57);
            this.panelConnectionClosed5.Location = new System.Drawing.Point(-1000, 0);
            this.panelConnectionClosed5.Name = "panelConnectionClosed5";
            this.panelConnectionClosed5.Size = new System.Drawing.Size(626, 491);
            this.panelConnectionClosed5.TabIndex = 18;
            // 
            // label57
            // 
            this.label57.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label57.ForeColor = System.Drawing.Color.DarkBlue;
            this.label57.Location = new System.Drawing.Point(14, 219);
            this.label57.Name = "label57";
            this.label57.Size = new System.Drawing.Size(599, 40);
            this.label57.TabIndex = 7;
            this.label57.Text = "Connection Closed.";
            this.label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tabActivityLog
            // 
            this.tabActivityLog.Controls.Add(this.chkLogInCommingMessages);
            this.tabActivityLog.Controls.Add(this.chkLogOutgoingMessages);
            this.tabActivityLog.Controls.Add(this.lvActivity);
            this.tabActivityLog.Controls.Add(this.btnSaveActivityLogToFile);
            this.tabActivityLog.Controls.Add(this.btnClearActivityListView);
            this.tabActivityLog.Location = new System.Drawing.Point(4, 25);
            this.tabActivityLog.Name = "tabActivityLog";
            this.tabActivityLog.Size = new System.Drawing.Size(643, 471);
            this.tabActivityLog.TabIndex = 5;
            this.tabActivityLog.Text = "Activity Log";
            this.tabActivityLog.UseVisualStyleBackColor = true;
            // 
            // tabGeneral
            // 
            this.tabGeneral.Controls.Add(this.label67);
            this.tabGeneral.Controls.Add(this.lblVersion);
            this.tabGeneral.Controls.Add(this.groupBox8);
            this.tabGeneral.Controls.Add(this.panelConnectionClosed6);
            this.tabGeneral.Controls.Add(this.panel10);
            this.tabGeneral.Controls.Add(this.label60);
            this.tabGeneral.Controls.Add(this.label6);
            this.tabGeneral.Controls.Add(this.label21);
            this.tabGeneral.Controls.Add(this.nudInputBufferSize);
            this.tabGeneral.Controls.Add(this.nudRefreshDisplayInterval);
            this.tabGeneral.Controls.Add(this.nudPollRateInterval);
            this.tabGeneral.Controls.Add(this.groupBox2);
            this.tabGeneral.Location = new System.Drawing.Point(4, 25);
            this.tabGeneral.Name = "tabGeneral";
            this.tabGeneral.Size = new System.Drawing.Size(643, 471);
            this.tabGeneral.TabIndex = 6;
            this.tabGeneral.Text = "Advanced";
            this.tabGeneral.UseVisualStyleBackColor = true;

            //
            // label67
            //
            this.label67.AutoSize = true;
            this.label67.Location = new System.Drawing.Point(227, 9);
            this.label67.Name = "label67";
            this.label67.Size = new System.Drawing.Size(126, 13);
            this.label67.TabIndex = 44;
            this.label67.Text = "USBQSB Library Version:";
            this.label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // lblVersion
            //
            this.lblVersion.AutoSize = true;
            this.lblVersion.Location = new System.Drawing.Point(359, 9);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new System.Drawing.Size(13, 13);
            this.lblVersion.TabIndex = 45;
            this.lblVersion.Text = "0";
            this.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // groupBox8
            //
            this.groupBox8.Controls.Add(this.cbBaudRateCode);
            this.groupBox8.Controls.Add(this.label1);
            this.groupBox8.Controls.Add(this.btnCloseDeviceConnection);
            this.groupBox8.Location = new System.Drawing.Point(11, 206);
            this.groupBox8.Name = "groupBox8";
            this.groupBox8.Size = new System.Drawing.Size(192, 74);
            this.groupBox8.TabIndex = 9;
            this.groupBox8.TabStop = false;
            this.groupBox8.Text = "Connection";
            //
            // cbBaudRateCode
            //
            this.cbBaudRateCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbBaudRateCode.FormattingEnabled = true;
            this.cbBaudRateCode.Items.AddRange(new object[] {
            "9600",
            "19200",
            "38400",
            "56000",
            "115200",
            "128000",
            "230400",
            "256000"});
            this.cbBaudRateCode.Location = new System.Drawing.Point(70, 13);
            this.cbBaudRateCode.Name = "cbBaudRateCode";
            this.cbBaudRateCode.Size = new System.Drawing.Size(109, 21);
            this.cbBaudRateCode.TabIndex = 9;
            this.cbBaudRateCode.SelectedIndexChanged += new System.EventHandler(this.cbBaudRateCode_SelectedIndexChanged);
            //
            // label1
            //
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 16);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(58, 13);
            this.label1.TabIndex = 8;
            this.label1.Text = "Baud Rate";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // btnCloseDeviceConnection
            //
            this.btnCloseDeviceConnection.AutoSize = true;
            this.btnCloseDeviceConnection.Location = new System.Drawing.Point(70, 40);
            this.btnCloseDeviceConnection.Name = "btnCloseDeviceConnection";
            this.btnCloseDeviceConnection.Size = new System.Drawing.Size(109, 23);
            this.btnCloseDeviceConnection.TabIndex = 7;
            this.btnCloseDeviceConnection.Text = "Close";
            this.toolTip1.SetToolTip(this.btnCloseDeviceConnection, "Closes connection  with device.");
            this.btnCloseDeviceConnection.UseVisualStyleBackColor = true;
            this.btnCloseDeviceConnection.Click += new System.EventHandler(this.btnCloseDevice_Click);
            // 
            // panelConnectionClosed6
            // 
            this.panelConnectionClosed6.BackColor = System.Drawing.SystemColors.Control;
            this.panelConnectionClosed6.Controls.Add(this.label59);
            this.panelConnectionClosed6.Location = new System.Drawing.Point(-1000, 0);
            this.panelConnectionClosed6.Name = "panelConnectionClosed6";
            this.panelConnectionClosed6.Size = new System.Drawing.Size(626, 491);
            this.panelConnectionClosed6.TabIndex = 18;
            // 
            // label59
            // 
            this.label59.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label59.ForeColor = System.Drawing.Color.DarkBlue;
            this.label59.Location = new System.Drawing.Point(14, 219);
            this.label59.Name = "label59";
            this.label59.Size = new System.Drawing.Size(599, 40);
            this.label59.TabIndex = 7;
            this.label59.Text = "Connection Closed.";
            this.label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // panel10
            // 
            this.panel10.BackColor = System.Drawing.SystemColors.Control;
            this.panel10.Controls.Add(this.label58);
            this.panel10.Location = new System.Drawing.Point(-1000, 0);
            this.panel10.Name = "panel10";
            this.panel10.Size = new System.Drawing.Size(626, 491);
            this.panel10.TabIndex = 17;
            // 
            // label58
            // 
            this.label58.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label58.ForeColor = System.Drawing.Color.DarkBlue;
            this.label58.Location = new System.Drawing.Point(14, 219);
            this.label58.Name = "label58";
            this.label58.Size = new System.Drawing.Size(599, 40);
            this.label58.TabIndex = 7;
            this.label58.Text = "Connection Closed.";
            this.label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.label58.Visible = false;
            // 
            // label60
            // 
            this.label60.AutoSize = true;
            this.label60.Location = new System.Drawing.Point(8, 61);
            this.label60.Name = "label60";
            this.label60.Size = new System.Drawing.Size(82, 13);
            this.label60.TabIndex = 2;
            this.label60.Text = "Input buffer size";
            this.label60.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(8, 35);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(141, 13);
            this.label6.TabIndex = 2;
            this.label6.Text = "Display Refresh Interval (ms)";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // nudInputBufferSize
            // 
            this.nudInputBufferSize.Location = new System.Drawing.Point(121, 59);
            this.nudInputBufferSize.Maximum = new decimal(new int[] {
            1000000,
            0,
            0,
            0});
            this.nudInputBufferSize.Minimum = new decimal(new int[] {
            100,
            0,
            0,
            0});
            this.nudInputBufferSize.Name = "nudInputBufferSize";
            this.nudInputBufferSize.Size = new System.Drawing.Size(82, 20);
            this.nudInputBufferSize.TabIndex = 3;
            this.toolTip1.SetToolTip(this.nudInputBufferSize, "Set the maximum size of the input serial command buffer. ");
            this.nudInputBufferSize.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
            this.nudInputBufferSize.ValueChanged += new System.EventHandler(this.nudInputBufferSize_ValueChanged);
            // 
            // nudRefreshDisplayInterval
            // 
            this.nudRefreshDisplayInterval.Location = new System.Drawing.Point(150, 33);
            this.nudRefreshDisplayInterval.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.nudRefreshDisplayInterval.Minimum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nudRefreshDisplayInterval.Name = "nudRefreshDisplayInterval";
            this.nudRefreshDisplayInterval.Size = new System.Drawing.Size(53, 20);
            this.nudRefreshDisplayInterval.TabIndex = 3;
            this.toolTip1.SetToolTip(this.nudRefreshDisplayInterval, "Set the refresh timer interval (used to update the user interface configuration " +
                    "changes).");
            this.nudRefreshDisplayInterval.Value = new decimal(new int[] {
            20,
            0,
            0,
            0});
            this.nudRefreshDisplayInterval.ValueChanged += new System.EventHandler(this.nudRefreshDisplayInterval_ValueChanged);
            // 
            // chkDisplayIO
            // 
            this.chkDisplayIO.AutoSize = true;
            this.chkDisplayIO.Checked = true;
            this.chkDisplayIO.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkDisplayIO.FlatAppearance.BorderSize = 2;
            this.chkDisplayIO.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkDisplayIO.Location = new System.Drawing.Point(509, 12);
            this.chkDisplayIO.Name = "chkDisplayIO";
            this.chkDisplayIO.Size = new System.Drawing.Size(42, 17);
            this.chkDisplayIO.TabIndex = 7;
            this.chkDisplayIO.Text = "I/O";
            this.toolTip1.SetToolTip(this.chkDisplayIO, "Check to display I/O control.");
            this.chkDisplayIO.UseVisualStyleBackColor = true;
            this.chkDisplayIO.CheckedChanged += new System.EventHandler(this.ChkDisplayIO_CheckedChanged);
            //
            // label3
            //
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(215, 13);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(76, 13);
            this.label3.TabIndex = 4;
            this.label3.Text = "Serial Number:";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // lblSerialNumber
            //
            this.lblSerialNumber.AutoSize = true;
            this.lblSerialNumber.Location = new System.Drawing.Point(291, 13);
            this.lblSerialNumber.Name = "lblSerialNumber";
            this.lblSerialNumber.Size = new System.Drawing.Size(43, 13);
            this.lblSerialNumber.TabIndex = 5;
            this.lblSerialNumber.Text = "123456";
            this.lblSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblFirmware
            // 
            this.lblFirmware.AutoSize = true;
            this.lblFirmware.Location = new System.Drawing.Point(187, 12);
            this.lblFirmware.Name = "lblFirmware";
            this.lblFirmware.Size = new System.Drawing.Size(13, 13);
            this.lblFirmware.TabIndex = 3;
            this.lblFirmware.Text = "0";
            this.lblFirmware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblProduct
            // 
            this.lblProduct.AutoSize = true;
            this.lblProduct.Location = new System.Drawing.Point(34, 13);
            this.lblProduct.Name = "lblProduct";
            this.lblProduct.Size = new System.Drawing.Size(22, 13);
            this.lblProduct.TabIndex = 1;
            this.lblProduct.Text = "NA";
            this.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(143, 12);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(45, 13);
            this.label2.TabIndex = 2;
            this.label2.Text = "Version:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // PollingTimer
            // 
            this.PollingTimer.Interval = 50;
            // 
            // picDeviceIcon
            //
            this.picDeviceIcon.Location = new System.Drawing.Point(5, 3);
            this.picDeviceIcon.Name = "picDeviceIcon";
            this.picDeviceIcon.Size = new System.Drawing.Size(28, 25);
            this.picDeviceIcon.TabIndex = 39;
            this.picDeviceIcon.TabStop = false;
            this.toolTip1.SetToolTip(this.picDeviceIcon, "Indicates the actual input state of bit 0.  State is low when light is on.");
            // 
            // label52
            // 
            this.label52.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label52.ForeColor = System.Drawing.Color.DarkBlue;
            this.label52.Location = new System.Drawing.Point(14, 219);
            this.label52.Name = "label52";
            this.label52.Size = new System.Drawing.Size(599, 40);
            this.label52.TabIndex = 7;
            this.label52.Text = "Connection Closed.";
            this.label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.label52.Visible = false;
            // 
            // label55
            // 
            this.label55.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label55.ForeColor = System.Drawing.Color.DarkBlue;
            this.label55.Location = new System.Drawing.Point(14, 219);
            this.label55.Name = "label55";
            this.label55.Size = new System.Drawing.Size(599, 40);
            this.label55.TabIndex = 7;
            this.label55.Text = "Connection Closed.";
            this.label55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.label55.Visible = false;
// 
// toolTip1
// 
            this.toolTip1.AutomaticDelay = 0;
            this.toolTip1.AutoPopDelay = 30000;
            this.toolTip1.InitialDelay = 50;
            this.toolTip1.ReshowDelay = 50;
            //
            // lblUnitsLabel
            //
            this.lblUnitsLabel.Location = new System.Drawing.Point(340, 13);
            this.lblUnitsLabel.Name = "lblUnitsLabel";
            this.lblUnitsLabel.Size = new System.Drawing.Size(56, 13);
            this.lblUnitsLabel.TabIndex = 40;
            this.lblUnitsLabel.Text = "Count:";
            this.lblUnitsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblCount
            // 
            this.lblCount.AutoSize = true;
            this.lblCount.Location = new System.Drawing.Point(395, 13);
            this.lblCount.Name = "lblCount";
            this.lblCount.Size = new System.Drawing.Size(55, 13);
            this.lblCount.TabIndex = 41;
            this.lblCount.Text = "12345678";
            this.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // miniToolStrip
            // 
            this.miniToolStrip.AutoSize = false;
            this.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None;
            this.miniToolStrip.Location = new System.Drawing.Point(736, 32);
            this.miniToolStrip.Name = "miniToolStrip";
            this.miniToolStrip.Size = new System.Drawing.Size(734, 27);
            this.miniToolStrip.TabIndex = 65;
            //
            // toolStripStatusLabel1
            //
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            this.toolStripStatusLabel1.Size = new System.Drawing.Size(465, 22);
            this.toolStripStatusLabel1.Spring = true;
            this.toolStripStatusLabel1.Text = "Ready";
            this.toolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.toolStripStatusLabel1.ToolTipText = "Displays the last message added to the QSB Activity Log.";
            //
            // toolStripStatusLabel2
            //
            this.toolStripStatusLabel2.Name = "toolStripStatusLabel2";
            this.toolStripStatusLabel2.Size = new System.Drawing.Size(65, 22);
            this.toolStripStatusLabel2.Text = "Buffer Size:";
            this.toolStripStatusLabel2.ToolTipText = "The input buffer grows and shrinks as data is streamed from the device and is proc" +
                    "essed.";
            //
            // toolStripBufferSize
            //
            this.toolStripBufferSize.Name = "toolStripBufferSize";
            this.toolStripBufferSize.Size = new System.Drawing.Size(21, 22);
            this.toolStripBufferSize.Text = "(0)";
            //
            // inputBufferLengthIndicator
            //
            this.inputBufferLengthIndicator.Name = "inputBufferLengthIndicator";
            this.inputBufferLengthIndicator.Size = new System.Drawing.Size(100, 21);
            this.inputBufferLengthIndicator.ToolTipText = "The input buffer grows and shrinks as data is streamed from the device and is proc" +
                    "essed.";
            //
            // statusStrip1
            //
            this.statusStrip1.AutoSize = false;
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel1,
            this.toolStripStatusLabel2,
            this.toolStripBufferSize,
            this.inputBufferLengthIndicator});
            this.statusStrip1.Location = new System.Drawing.Point(0, 812);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(668, 27);
            this.statusStrip1.TabIndex = 65;
            this.statusStrip1.Text = "statusStrip1";
            this.statusStrip1.DoubleClick += new System.EventHandler(this.statusStrip1_DoubleClick);
            //
            // flowLayoutPanel1
            //
            this.flowLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.flowLayoutPanel1.AutoSize = true;
            this.flowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanel1.Controls.Add(this.aGauge1);
            this.flowLayoutPanel1.Controls.Add(this.panelIOStatus);
            this.flowLayoutPanel1.Controls.Add(this.tabConfiguration);
            this.flowLayoutPanel1.Location = new System.Drawing.Point(5, 62);
            this.flowLayoutPanel1.MaximumSize = new System.Drawing.Size(665, 780);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(657, 749);
            this.flowLayoutPanel1.TabIndex = 66;
            this.flowLayoutPanel1.Resize += new System.EventHandler(this.flowLayoutPanel1_Resize);
            // 
            // aGauge1
            //
            this.aGauge1.BackColor = System.Drawing.SystemColors.Control;
            this.aGauge1.BaseArcColor = System.Drawing.Color.MediumBlue;
            this.aGauge1.BaseArcRadius = 115;
            this.aGauge1.BaseArcStart = BASE_ARC_START_ANGLE_NORMAL;
            this.aGauge1.BaseArcSweep = BASE_ARC_SWEEP_ANGLE_NORMAL;
            this.aGauge1.BaseArcWidth = 2;
            this.aGauge1.Cap_Idx = ((byte)(0));
            this.aGauge1.CapColors = new System.Drawing.Color[] {
        System.Drawing.Color.Black,
        System.Drawing.Color.Black,
        System.Drawing.Color.Black,
        System.Drawing.Color.Black,
        System.Drawing.Color.Black};
            this.aGauge1.CapPosition = new System.Drawing.Point(160, 165);
            this.aGauge1.CapsPosition = new System.Drawing.Point[] {
        new System.Drawing.Point(160, 165),
        new System.Drawing.Point(160, 145),
        new System.Drawing.Point(125, 235),
        new System.Drawing.Point(105, 235),
        new System.Drawing.Point(272, 235)};
            this.aGauge1.CapsText = new string[] {
        "0",
        "Count",
                "",
        "",
        ""};
            this.aGauge1.CapText = "0";
            this.aGauge1.CaptionSize = 10F;
            this.aGauge1.Center = new System.Drawing.Point(160, 120);
            this.aGauge1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.aGauge1.Location = new System.Drawing.Point(3, 3);
            this.aGauge1.MaxValue = 500F;
            this.aGauge1.MinValue = 0F;
            this.aGauge1.Name = "aGauge1";
            this.aGauge1.NeedleColor1 = SyreLix.External.AGauge.NeedleColorEnum.Violet;
            this.aGauge1.NeedleColor2 = System.Drawing.Color.Black;
            this.aGauge1.NeedleRadius = 100;
            this.aGauge1.NeedleType = 0;
            this.aGauge1.NeedleWidth = 3;
            this.aGauge1.Range_Idx = ((byte)(1));
            this.aGauge1.RangeColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.aGauge1.RangeEnabled = false;
            this.aGauge1.RangeEndValue = 400F;
            this.aGauge1.RangeInnerRadius = 110;
            this.aGauge1.RangeOuterRadius = 115;
            this.aGauge1.RangesColor = new System.Drawing.Color[] {
                System.Drawing.Color.LightGreen,
                System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128))))),
                System.Drawing.SystemColors.Control,
                System.Drawing.SystemColors.Control,
                System.Drawing.SystemColors.Control};
            this.aGauge1.RangesEnabled = new bool[] {
        false,
        false,
        false,
        false,
        false};
            this.aGauge1.RangesEndValue = new float[] {
        300F,
        400F,
        0F,
        0F,
        0F};
            this.aGauge1.RangesInnerRadius = new int[] {
        70,
        110,
        70,
        70,
        70};
            this.aGauge1.RangesOuterRadius = new int[] {
        80,
        115,
        80,
        80,
        80};
            this.aGauge1.RangesStartValue = new float[] {
        -100F,
        300F,
        0F,
        0F,
        0F};
            this.aGauge1.RangeStartValue = 300F;
            this.aGauge1.ScaleLinesInterColor = System.Drawing.Color.Black;
            this.aGauge1.ScaleLinesInterInnerRadius = 110;
            this.aGauge1.ScaleLinesInterOuterRadius = 115;
            this.aGauge1.ScaleLinesInterWidth = 1;
            this.aGauge1.ScaleLinesMajorColor = System.Drawing.Color.Black;
            this.aGauge1.ScaleLinesMajorInnerRadius = 105;
            this.aGauge1.ScaleLinesMajorOuterRadius = 115;
            this.aGauge1.ScaleLinesMajorStepValue = 50F;
            this.aGauge1.ScaleLinesMajorWidth = 3;
            this.aGauge1.ScaleLinesMinorColor = System.Drawing.Color.Gray;
            this.aGauge1.ScaleLinesMinorInnerRadius = 105;
            this.aGauge1.ScaleLinesMinorNumOf = 1;
            this.aGauge1.ScaleLinesMinorOuterRadius = 110;
            this.aGauge1.ScaleLinesMinorWidth = 1;
            this.aGauge1.ScaleNumbersColor = System.Drawing.Color.Black;
            this.aGauge1.ScaleNumbersFormat = null;
            this.aGauge1.ScaleNumbersRadius = 85;
            this.aGauge1.ScaleNumbersRotation = 0;
            this.aGauge1.ScaleNumbersStartScaleLine = 1;
            this.aGauge1.ScaleNumbersStepScaleLines = 2;
            this.aGauge1.Size = new System.Drawing.Size(317, 237);
            this.aGauge1.TabIndex = 1;
            this.aGauge1.TabStop = false;
            this.aGauge1.Text = "aGauge1";
            this.aGauge1.Value = 1F;
            // 
            // DevicePanelQSB
            // 
AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
AutoSize = true;
AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
BackColor = System.Drawing.SystemColors.Control;
Controls.Add(this.statusStrip1);
Controls.Add(this.pnlTitle);            this.Controls.Add(this.lblUnitsLabel);
            this.Controls.Add(this.lblCount);
            this.Controls.Add(this.picDeviceIcon);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.lblSerialNumber);
            this.Controls.Add(this.lblFirmware);
            this.Controls.Add(this.lblProduct);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.chkDisplayConfigurationTab);
            this.Controls.Add(this.chkDisplayIO);
            this.Controls.Add(this.chkDisplayDialGauge);
            this.Controls.Add(this.flowLayoutPanel1);
            this.Name = "DevicePanelQSB";
            this.Size = new System.Drawing.Size(668, 839);
            this.Load += new System.EventHandler(this.DevicePanelQSB_Load);
            this.Resize += new System.EventHandler(this.DevicePanelQSB_Resize);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudPollRateInterval)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudMaxDataLogEntries)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudSamplingPeriod)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudSamplesToCollect)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.trackBarJogSpeed)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudJogRate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudAcceleration)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudStepRate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudStepsToMove)).EndInit();
            this.groupBox12.ResumeLayout(false);
            this.groupBox12.PerformLayout();
            this.panelUnderMotorControl.ResumeLayout(false);
            this.panelUnderMotorControl.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit2Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit1Indicator)).EndInit();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.quadratureModePanel.ResumeLayout(false);
            this.quadratureModePanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picToggleDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picToggleUp)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLEDGreen)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLEDGrey)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox11.ResumeLayout(false);
            this.groupBox11.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox7.ResumeLayout(false);
            this.groupBox7.PerformLayout();
            this.groupBox13.ResumeLayout(false);
            this.groupBox13.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusNegative)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusCountUp)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusEnabled)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusIndex)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusMatch)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusRollunder)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusRollover)).EndInit();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.groupBox10.ResumeLayout(false);
            this.groupBox10.PerformLayout();
            this.panelPWMResolution.ResumeLayout(false);
            this.panelPWMResolution.PerformLayout();
            this.pnlTitle.ResumeLayout(false);
            this.pnlTitle.PerformLayout();
            this.panelIOStatus.ResumeLayout(false);
            this.panelIOStatus.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit0)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit3)).EndInit();
            this.tabConfiguration.ResumeLayout(false);
            this.tabEncoder.ResumeLayout(false);
            this.panelConnectionClosed1.ResumeLayout(false);
            this.tabDigitalIO.ResumeLayout(false);
            this.tabDigitalIO.PerformLayout();
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.panel7.ResumeLayout(false);
            this.panelConnectionClosed2.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panelOutputStateBits1To3NotAvailable.ResumeLayout(false);
            this.panel5.ResumeLayout(false);
            this.panel5.PerformLayout();
            this.panelInterruptPolarityBits1To3NotAvailable.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.panel4.PerformLayout();
            this.panelInterruptBits1To3NotAvailable.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panelDirectionBits1To3NotAvailable.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panelInputStateBits1To3NotAvailable.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit0Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit3Indicator)).EndInit();
            this.tabMotorControl.ResumeLayout(false);
            this.tabMotorControl.PerformLayout();
            this.panelConnectionClosed3.ResumeLayout(false);
            this.panelMove.ResumeLayout(false);
            this.tabRegisterEditor.ResumeLayout(false);
            this.panelConnectionClosed4.ResumeLayout(false);
            this.tabDataLogging.ResumeLayout(false);
            this.tabDataLogging.PerformLayout();
            this.grpDataLoggingSettings.ResumeLayout(false);
            this.grpDataLoggingSettings.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudEncoderCountThreshold)).EndInit();
            this.grpExcelLogging.ResumeLayout(false);
            this.grpExcelLogging.PerformLayout();
            this.panelConnectionClosed5.ResumeLayout(false);
            this.tabActivityLog.ResumeLayout(false);
            this.tabActivityLog.PerformLayout();
            this.tabGeneral.ResumeLayout(false);
            this.tabGeneral.PerformLayout();
            this.groupBox8.ResumeLayout(false);
            this.groupBox8.PerformLayout();
            this.panelConnectionClosed6.ResumeLayout(false);
            this.panel10.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.nudInputBufferSize)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudRefreshDisplayInterval)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picDeviceIcon)).EndInit();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.flowLayoutPanel1.ResumeLayout(false);
            this.flowLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
