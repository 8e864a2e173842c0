namespace SyreLix
{
    #region Using directives

    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    using System.Drawing;
    using System.Text;
    using System.Windows.Forms;

    #endregion

    /// <summary>
    /// This class defines a user control that displays user controls for a
    /// specific device type.
    /// </summary>
    public partial class DevicePanelQSB : DevicePanel
    {
        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponentPart3()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DevicePanelQSB));
            this.btnClearActivityListView.Click += new System.EventHandler(this.btnClearActivityListView_Click);
            //
            // lvActivity
            //
            this.lvActivity.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.lvActivity.CausesValidation = false;
            this.lvActivity.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colTime,
            this.colSerialNo,
            this.colDescription,
            this.colRepeated});
            this.lvActivity.HideSelection = false;
            this.lvActivity.Location = new System.Drawing.Point(5, 35);
            this.lvActivity.Name = "lvActivity";
            this.lvActivity.ShowItemToolTips = true;
            this.lvActivity.Size = new System.Drawing.Size(633, 431);
            this.lvActivity.TabIndex = 4;
            this.toolTip1.SetToolTip(this.lvActivity, "Displays various process activity and errors messages.");
            this.lvActivity.UseCompatibleStateImageBehavior = false;
            this.lvActivity.View = System.Windows.Forms.View.Details;
            //
            // colTime
            //
            this.colTime.Text = "Time";
            this.colTime.Width = 130;
            //
            // colSerialNo
            //
            this.colSerialNo.Text = "Serial No.";
            this.colSerialNo.Width = 64;
            //
            // colDescription
            //
            this.colDescription.Text = "Description";
            this.colDescription.Width = 349;
            //
            // colRepeated
            //
            this.colRepeated.Text = "Repeated";
            this.colRepeated.Width = 77;
            //
            // pnlTitle
            //
            this.pnlTitle.BackColor = System.Drawing.Color.Transparent;
            this.pnlTitle.Controls.Add(this.label68);
            this.pnlTitle.Controls.Add(this.txtDescription);
            this.pnlTitle.Location = new System.Drawing.Point(5, 35);
            this.pnlTitle.Name = "pnlTitle";
            this.pnlTitle.Size = new System.Drawing.Size(317, 21);
            this.pnlTitle.TabIndex = 34;
            //
            // label68
            //
            this.label68.AutoSize = true;
            this.label68.Location = new System.Drawing.Point(3, 2);
            this.label68.Name = "label68";
            this.label68.Size = new System.Drawing.Size(60, 13);
            this.label68.TabIndex = 5;
            this.label68.Text = "Description";
            //
            // txtDescription
            //
            this.txtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.txtDescription.BackColor = System.Drawing.SystemColors.Window;
            this.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtDescription.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtDescription.Location = new System.Drawing.Point(63, 0);
            this.txtDescription.Name = "txtDescription";
            this.txtDescription.Size = new System.Drawing.Size(254, 20);
            this.txtDescription.TabIndex = 6;
            this.txtDescription.Text = "<Enter Description>";
            this.toolTip1.SetToolTip(this.txtDescription, "Enter user defined description.");
            this.txtDescription.TextChanged += new System.EventHandler(this.txtDescription_TextChanged);
            this.txtDescription.Enter += new System.EventHandler(this.txtDescription_Enter);
            this.txtDescription.Leave += new System.EventHandler(this.txtDescription_Leave);
            //
            // panelIOStatus
            //
            this.panelIOStatus.AutoSize = true;
            this.panelIOStatus.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelIOStatus.BackColor = System.Drawing.Color.White;
            this.panelIOStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelIOStatus.Controls.Add(this.lblOutput);
            this.panelIOStatus.Controls.Add(this.lblInput);
            this.panelIOStatus.Controls.Add(this.picInputBit0);
            this.panelIOStatus.Controls.Add(this.toggleOutputBit0);
            this.panelIOStatus.Controls.Add(this.toggleOutputBit1);
            this.panelIOStatus.Controls.Add(this.toggleOutputBit2);
            this.panelIOStatus.Controls.Add(this.toggleOutputBit3);
            this.panelIOStatus.Controls.Add(this.lblInputBit0Title);
            this.panelIOStatus.Controls.Add(this.lblInputBit1Title);
            this.panelIOStatus.Controls.Add(this.lblInputBit2Title);
            this.panelIOStatus.Controls.Add(this.lblInputBit3Title);
            this.panelIOStatus.Controls.Add(this.picInputBit1);
            this.panelIOStatus.Controls.Add(this.picInputBit2);
            this.panelIOStatus.Controls.Add(this.picInputBit3);
            this.panelIOStatus.Location = new System.Drawing.Point(326, 3);
            this.panelIOStatus.Name = "panelIOStatus";
            this.panelIOStatus.Size = new System.Drawing.Size(231, 116);
            this.panelIOStatus.TabIndex = 0;
            //
            // lblOutput
            //
            this.lblOutput.AutoSize = true;
            this.lblOutput.Location = new System.Drawing.Point(7, 72);
            this.lblOutput.Name = "lblOutput";
            this.lblOutput.Size = new System.Drawing.Size(39, 13);
            this.lblOutput.TabIndex = 9;
            this.lblOutput.Text = "Output";
            //
            // lblInput
            //
            this.lblInput.AutoSize = true;
            this.lblInput.Location = new System.Drawing.Point(7, 24);
            this.lblInput.Name = "lblInput";
            this.lblInput.Size = new System.Drawing.Size(31, 13);
            this.lblInput.TabIndex = 4;
            this.lblInput.Text = "Input";
            //
            // picInputBit0
            //
            this.picInputBit0.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.picInputBit0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picInputBit0.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit0.Image")));
            this.picInputBit0.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit0.InitialImage")));
            this.picInputBit0.Location = new System.Drawing.Point(187, 22);
            this.picInputBit0.Name = "picInputBit0";
            this.picInputBit0.Size = new System.Drawing.Size(19, 19);
            this.picInputBit0.TabIndex = 70;
            this.picInputBit0.TabStop = false;
            this.toolTip1.SetToolTip(this.picInputBit0, "Indicates the actual input state of bit 0.  State is low when light is on.");
            //
            // toggleOutputBit0
            //
            this.toggleOutputBit0.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.toggleOutputBit0.BackColor = System.Drawing.Color.Transparent;
            this.toggleOutputBit0.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputBit0.BackgroundImage")));
            this.toggleOutputBit0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleOutputBit0.Checked = false;
            this.toggleOutputBit0.CheckedImageIndex = 0;
            this.toggleOutputBit0.CheckedImageKey = "";
            this.toggleOutputBit0.CheckedText = "High";
            this.toggleOutputBit0.ImageList = this.imageList2;
            this.toggleOutputBit0.InvertState = true;
            this.toggleOutputBit0.Location = new System.Drawing.Point(183, 46);
            this.toggleOutputBit0.Name = "toggleOutputBit0";
            this.toggleOutputBit0.Size = new System.Drawing.Size(29, 65);
            this.toggleOutputBit0.TabIndex = 71;
            this.toolTip1.SetToolTip(this.toggleOutputBit0, "Sets the IO bit 0 direction as either input or output.");
            this.toggleOutputBit0.UnCheckedImageIndex = 1;
            this.toggleOutputBit0.UnCheckedImageKey = "";
            this.toggleOutputBit0.UnCheckedText = "Low";
            this.toggleOutputBit0.CheckedChanged += new System.EventHandler(this.toggleOutputBit0_CheckedChanged);
            //
            // toggleOutputBit1
            //
            this.toggleOutputBit1.BackColor = System.Drawing.Color.Transparent;
            this.toggleOutputBit1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputBit1.BackgroundImage")));
            this.toggleOutputBit1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleOutputBit1.Checked = false;
            this.toggleOutputBit1.CheckedImageIndex = 0;
            this.toggleOutputBit1.CheckedImageKey = "";
            this.toggleOutputBit1.CheckedText = "High";
            this.toggleOutputBit1.ImageList = this.imageList2;
            this.toggleOutputBit1.InvertState = true;
            this.toggleOutputBit1.Location = new System.Drawing.Point(141, 46);
            this.toggleOutputBit1.Name = "toggleOutputBit1";
            this.toggleOutputBit1.Size = new System.Drawing.Size(29, 65);
            this.toggleOutputBit1.TabIndex = 2;
            this.toolTip1.SetToolTip(this.toggleOutputBit1, "Sets the IO bit 1 direction as either input or output.");
            this.toggleOutputBit1.UnCheckedImageIndex = 1;
            this.toggleOutputBit1.UnCheckedImageKey = "";
            this.toggleOutputBit1.UnCheckedText = "Low";
            this.toggleOutputBit1.CheckedChanged += new System.EventHandler(this.toggleOutputBit1_CheckedChanged);
            //
            // toggleOutputBit2
            //
            this.toggleOutputBit2.BackColor = System.Drawing.Color.Transparent;
            this.toggleOutputBit2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputBit2.BackgroundImage")));
            this.toggleOutputBit2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleOutputBit2.Checked = false;
            this.toggleOutputBit2.CheckedImageIndex = 0;
            this.toggleOutputBit2.CheckedImageKey = "";
            this.toggleOutputBit2.CheckedText = "High";
            this.toggleOutputBit2.ImageList = this.imageList2;
            this.toggleOutputBit2.InvertState = true;
            this.toggleOutputBit2.Location = new System.Drawing.Point(98, 46);
            this.toggleOutputBit2.Name = "toggleOutputBit2";
            this.toggleOutputBit2.Size = new System.Drawing.Size(29, 65);
            this.toggleOutputBit2.TabIndex = 1;
            this.toolTip1.SetToolTip(this.toggleOutputBit2, "Sets the IO bit 2 direction as either input or output.");
            this.toggleOutputBit2.UnCheckedImageIndex = 1;
            this.toggleOutputBit2.UnCheckedImageKey = "";
            this.toggleOutputBit2.UnCheckedText = "Low";
            this.toggleOutputBit2.CheckedChanged += new System.EventHandler(this.toggleOutputBit2_CheckedChanged);
            //
            // toggleOutputBit3
            //
            this.toggleOutputBit3.BackColor = System.Drawing.Color.Transparent;
            this.toggleOutputBit3.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputBit3.BackgroundImage")));
            this.toggleOutputBit3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleOutputBit3.Checked = false;
            this.toggleOutputBit3.CheckedImageIndex = 0;
            this.toggleOutputBit3.CheckedImageKey = "";
            this.toggleOutputBit3.CheckedText = "High";
            this.toggleOutputBit3.ImageList = this.imageList2;
            this.toggleOutputBit3.InvertState = true;
            this.toggleOutputBit3.Location = new System.Drawing.Point(55, 46);
            this.toggleOutputBit3.Name = "toggleOutputBit3";
            this.toggleOutputBit3.Size = new System.Drawing.Size(29, 65);
            this.toggleOutputBit3.TabIndex = 0;
            this.toolTip1.SetToolTip(this.toggleOutputBit3, "Sets the IO bit 3 direction as either input or output.");
            this.toggleOutputBit3.UnCheckedImageIndex = 1;
            this.toggleOutputBit3.UnCheckedImageKey = "";
            this.toggleOutputBit3.UnCheckedText = "Low";
            this.toggleOutputBit3.CheckedChanged += new System.EventHandler(this.toggleOutputBit3_CheckedChanged);
            //
            // lblInputBit0Title
            //
            this.lblInputBit0Title.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblInputBit0Title.AutoSize = true;
            this.lblInputBit0Title.Location = new System.Drawing.Point(184, 6);
            this.lblInputBit0Title.Name = "lblInputBit0Title";
            this.lblInputBit0Title.Size = new System.Drawing.Size(28, 13);
            this.lblInputBit0Title.TabIndex = 3;
            this.lblInputBit0Title.Text = "Bit 0";
            //
            // lblInputBit1Title
            //
            this.lblInputBit1Title.AutoSize = true;
            this.lblInputBit1Title.Location = new System.Drawing.Point(141, 6);
            this.lblInputBit1Title.Name = "lblInputBit1Title";
            this.lblInputBit1Title.Size = new System.Drawing.Size(28, 13);
            this.lblInputBit1Title.TabIndex = 2;
            this.lblInputBit1Title.Text = "Bit 1";
            //
            // lblInputBit2Title
            //
            this.lblInputBit2Title.AutoSize = true;
            this.lblInputBit2Title.Location = new System.Drawing.Point(98, 6);
            this.lblInputBit2Title.Name = "lblInputBit2Title";
            this.lblInputBit2Title.Size = new System.Drawing.Size(28, 13);
            this.lblInputBit2Title.TabIndex = 1;
            this.lblInputBit2Title.Text = "Bit 2";
            //
            // lblInputBit3Title
            //
            this.lblInputBit3Title.AutoSize = true;
            this.lblInputBit3Title.Location = new System.Drawing.Point(55, 6);
            this.lblInputBit3Title.Name = "lblInputBit3Title";
            this.lblInputBit3Title.Size = new System.Drawing.Size(28, 13);
            this.lblInputBit3Title.TabIndex = 0;
            this.lblInputBit3Title.Text = "Bit 3";
            //
            // picInputBit1
            //
            this.picInputBit1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picInputBit1.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit1.Image")));
            this.picInputBit1.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit1.InitialImage")));
            this.picInputBit1.Location = new System.Drawing.Point(146, 22);
            this.picInputBit1.Name = "picInputBit1";
            this.picInputBit1.Size = new System.Drawing.Size(19, 19);
            this.picInputBit1.TabIndex = 69;
            this.picInputBit1.TabStop = false;
            this.toolTip1.SetToolTip(this.picInputBit1, "Indicates the actual input state of bit 1.  State is low when light is on.");
            //
            // picInputBit2
            //
            this.picInputBit2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picInputBit2.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit2.Image")));
            this.picInputBit2.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit2.InitialImage")));
            this.picInputBit2.Location = new System.Drawing.Point(103, 22);
            this.picInputBit2.Name = "picInputBit2";
            this.picInputBit2.Size = new System.Drawing.Size(19, 19);
            this.picInputBit2.TabIndex = 69;
            this.picInputBit2.TabStop = false;
            this.toolTip1.SetToolTip(this.picInputBit2, "Indicates the actual input state of bit 2.  State is low when light is on.");
            //
            // picInputBit3
            //
            this.picInputBit3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picInputBit3.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit3.Image")));
            this.picInputBit3.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit3.InitialImage")));
            this.picInputBit3.Location = new System.Drawing.Point(60, 22);
            this.picInputBit3.Name = "picInputBit3";
            this.picInputBit3.Size = new System.Drawing.Size(19, 19);
            this.picInputBit3.TabIndex = 69;
            this.picInputBit3.TabStop = false;
            this.toolTip1.SetToolTip(this.picInputBit3, "Indicates the actual input state of bit 3.  State is low when light is on.");
            //
            // tabConfiguration
            //
            this.tabConfiguration.Appearance = System.Windows.Forms.TabAppearance.Buttons;
            this.tabConfiguration.Controls.Add(this.tabEncoder);
            this.tabConfiguration.Controls.Add(this.tabDigitalIO);
            this.tabConfiguration.Controls.Add(this.tabMotorControl);
            this.tabConfiguration.Controls.Add(this.tabRegisterEditor);
            this.tabConfiguration.Controls.Add(this.tabDataLogging);
            this.tabConfiguration.Controls.Add(this.tabActivityLog);
            this.tabConfiguration.Controls.Add(this.tabGeneral);
            this.tabConfiguration.Location = new System.Drawing.Point(3, 246);
            this.tabConfiguration.Name = "tabConfiguration";
            this.tabConfiguration.SelectedIndex = 0;
            this.tabConfiguration.Size = new System.Drawing.Size(651, 500);
            this.tabConfiguration.TabIndex = 0;
            this.tabConfiguration.SelectedIndexChanged += new System.EventHandler(this.tabConfiguration_SelectedIndexChanged);
            //
            // tabEncoder
            //
            this.tabEncoder.Controls.Add(this.panelConnectionClosed1);
            this.tabEncoder.Controls.Add(this.groupBox10);
            this.tabEncoder.Controls.Add(this.groupBox6);
            this.tabEncoder.Controls.Add(this.quadratureModePanel);
            this.tabEncoder.Controls.Add(this.panelPWMResolution);
            this.tabEncoder.Location = new System.Drawing.Point(4, 25);
            this.tabEncoder.Name = "tabEncoder";
            this.tabEncoder.Padding = new System.Windows.Forms.Padding(3);
            this.tabEncoder.Size = new System.Drawing.Size(643, 471);
            this.tabEncoder.TabIndex = 0;
            this.tabEncoder.Text = "Encoder";
            this.tabEncoder.UseVisualStyleBackColor = true;
            //
            // panelConnectionClosed1
            //
            this.panelConnectionClosed1.BackColor = System.Drawing.SystemColors.Control;
            this.panelConnectionClosed1.Controls.Add(this.label51);
            this.panelConnectionClosed1.Location = new System.Drawing.Point(-1000, 0);
            this.panelConnectionClosed1.Name = "panelConnectionClosed1";
            this.panelConnectionClosed1.Size = new System.Drawing.Size(626, 491);
            this.panelConnectionClosed1.TabIndex = 16;
            //
            // label51
            //
            this.label51.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label51.ForeColor = System.Drawing.Color.DarkBlue;
            this.label51.Location = new System.Drawing.Point(14, 219);
            this.label51.Name = "label51";
            this.label51.Size = new System.Drawing.Size(599, 40);
            this.label51.TabIndex = 7;
            this.label51.Text = "Connection Closed.";
            this.label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // tabDigitalIO
            //
            this.tabDigitalIO.Controls.Add(this.panel6);
            this.tabDigitalIO.Controls.Add(this.panelConnectionClosed2);
            this.tabDigitalIO.Controls.Add(this.lblBit2);
            this.tabDigitalIO.Controls.Add(this.lblBit1);
            this.tabDigitalIO.Controls.Add(this.lblCapturedCounterValue);
            this.tabDigitalIO.Controls.Add(this.btnSaveSettingsIO);
            this.tabDigitalIO.Controls.Add(this.groupBox12);
            this.tabDigitalIO.Controls.Add(this.label39);
            this.tabDigitalIO.Controls.Add(this.lblBit3);
            this.tabDigitalIO.Controls.Add(this.lblBit0);
            this.tabDigitalIO.Controls.Add(this.panel2);
            this.tabDigitalIO.Controls.Add(this.panel5);
            this.tabDigitalIO.Controls.Add(this.panel4);
            this.tabDigitalIO.Controls.Add(this.panel3);
            this.tabDigitalIO.Controls.Add(this.panel1);
            this.tabDigitalIO.Controls.Add(this.panelUnderMotorControl);
            this.tabDigitalIO.Location = new System.Drawing.Point(4, 25);
            this.tabDigitalIO.Name = "tabDigitalIO";
            this.tabDigitalIO.Padding = new System.Windows.Forms.Padding(3);
            this.tabDigitalIO.Size = new System.Drawing.Size(643, 471);
            this.tabDigitalIO.TabIndex = 1;
            this.tabDigitalIO.Text = "Digital IO";
            this.tabDigitalIO.UseVisualStyleBackColor = true;
            //
            // panel6
            //
            this.panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel6.Controls.Add(this.panel7);
            this.panel6.Controls.Add(this.label64);
            this.panel6.Controls.Add(this.chkTriggerOutEnable);
            this.panel6.Location = new System.Drawing.Point(5, 274);
            this.panel6.Name = "panel6";
            this.panel6.Size = new System.Drawing.Size(390, 27);
            this.panel6.TabIndex = 106;
            //
            // panel7
            //
            this.panel7.BackColor = System.Drawing.Color.Transparent;
            this.panel7.Controls.Add(this.label61);
            this.panel7.Controls.Add(this.label62);
            this.panel7.Controls.Add(this.label63);
            this.panel7.Location = new System.Drawing.Point(-1000, 1);
            this.panel7.Name = "panel7";
            this.panel7.Size = new System.Drawing.Size(215, 22);
            this.panel7.TabIndex = 105;
            //
            // label61
            //
            this.label61.BackColor = System.Drawing.Color.Transparent;
            this.label61.Location = new System.Drawing.Point(3, 2);
            this.label61.Name = "label61";
            this.label61.Size = new System.Drawing.Size(58, 19);
            this.label61.TabIndex = 8;
            this.label61.Text = "N/A";
            this.label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label62
            //
            this.label62.BackColor = System.Drawing.Color.Transparent;
            this.label62.Location = new System.Drawing.Point(73, 2);
            this.label62.Name = "label62";
            this.label62.Size = new System.Drawing.Size(58, 19);
            this.label62.TabIndex = 7;
            this.label62.Text = "N/A";
            this.label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label63
            //
            this.label63.BackColor = System.Drawing.Color.Transparent;
            this.label63.Location = new System.Drawing.Point(146, 2);
            this.label63.Name = "label63";
            this.label63.Size = new System.Drawing.Size(58, 19);
            this.label63.TabIndex = 6;
            this.label63.Text = "N/A";
            this.label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label64
            //
            this.label64.BackColor = System.Drawing.Color.Transparent;
            this.label64.Location = new System.Drawing.Point(3, 4);
            this.label64.Name = "label64";
            this.label64.Size = new System.Drawing.Size(84, 17);
            this.label64.TabIndex = 0;
            this.label64.Text = "Output Trigger";
            this.label64.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // chkTriggerOutEnable
            //
            this.chkTriggerOutEnable.AutoSize = true;
            this.chkTriggerOutEnable.BackColor = System.Drawing.Color.Transparent;
            this.chkTriggerOutEnable.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlLight;
            this.chkTriggerOutEnable.Location = new System.Drawing.Point(322, 4);
            this.chkTriggerOutEnable.Name = "chkTriggerOutEnable";
            this.chkTriggerOutEnable.Size = new System.Drawing.Size(65, 17);
            this.chkTriggerOutEnable.TabIndex = 4;
            this.chkTriggerOutEnable.Text = "Enabled";
            this.chkTriggerOutEnable.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.toolTip1.SetToolTip(this.chkTriggerOutEnable, "When set and I/O bit0 is configured as output, a trigger event causes out0 to pulse for a duration specified by the Interval Rate register.");
            this.chkTriggerOutEnable.UseVisualStyleBackColor = false;
            this.chkTriggerOutEnable.CheckedChanged += new System.EventHandler(this.chkTriggerOutEnable_CheckedChanged);
            //
            // panelConnectionClosed2
            //
            this.panelConnectionClosed2.BackColor = System.Drawing.SystemColors.Control;
            this.panelConnectionClosed2.Controls.Add(this.label53);
            this.panelConnectionClosed2.Location = new System.Drawing.Point(-1000, 0);
            this.panelConnectionClosed2.Name = "panelConnectionClosed2";
            this.panelConnectionClosed2.Size = new System.Drawing.Size(626, 491);
            this.panelConnectionClosed2.TabIndex = 103;
            //
            // label53
            //
            this.label53.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label53.ForeColor = System.Drawing.Color.DarkBlue;
            this.label53.Location = new System.Drawing.Point(14, 219);
            this.label53.Name = "label53";
            this.label53.Size = new System.Drawing.Size(599, 40);
            this.label53.TabIndex = 7;
            this.label53.Text = "Connection Closed.";
            this.label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // lblCapturedCounterValue
            //
            this.lblCapturedCounterValue.AutoSize = true;
            this.lblCapturedCounterValue.Location = new System.Drawing.Point(490, 255);
            this.lblCapturedCounterValue.Name = "lblCapturedCounterValue";
            this.lblCapturedCounterValue.Size = new System.Drawing.Size(13, 13);
            this.lblCapturedCounterValue.TabIndex = 10;
            this.lblCapturedCounterValue.Text = "0";
            //
            // btnSaveSettingsIO
            //
            this.btnSaveSettingsIO.AutoSize = true;
            this.btnSaveSettingsIO.Location = new System.Drawing.Point(5, 379);
            this.btnSaveSettingsIO.Name = "btnSaveSettingsIO";
            this.btnSaveSettingsIO.Size = new System.Drawing.Size(145, 23);
            this.btnSaveSettingsIO.TabIndex = 8;
            this.btnSaveSettingsIO.Text = "Save Device Configuration";
            this.toolTip1.SetToolTip(this.btnSaveSettingsIO, "Save the device\'s configuration to FLASH.");
            this.btnSaveSettingsIO.UseVisualStyleBackColor = true;
            this.btnSaveSettingsIO.Click += new System.EventHandler(this.btnSaveSettings_Click);
            //
            // panel2
            //
            this.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel2.Controls.Add(this.panelOutputStateBits1To3NotAvailable);
            this.panel2.Controls.Add(this.toggleOutputStateBit0);
            this.panel2.Controls.Add(this.label12);
            this.panel2.Controls.Add(this.toggleOutputStateBit3);
            this.panel2.Controls.Add(this.toggleOutputStateBit2);
            this.panel2.Controls.Add(this.toggleOutputStateBit1);
            this.panel2.Location = new System.Drawing.Point(5, 107);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(390, 71);
            this.panel2.TabIndex = 5;
            //
            // panelOutputStateBits1To3NotAvailable
            //
            this.panelOutputStateBits1To3NotAvailable.BackColor = System.Drawing.Color.Transparent;
            this.panelOutputStateBits1To3NotAvailable.Controls.Add(this.label34);
            this.panelOutputStateBits1To3NotAvailable.Controls.Add(this.label37);
            this.panelOutputStateBits1To3NotAvailable.Controls.Add(this.label42);
            this.panelOutputStateBits1To3NotAvailable.Location = new System.Drawing.Point(-1000, 2);
            this.panelOutputStateBits1To3NotAvailable.Name = "panelOutputStateBits1To3NotAvailable";
            this.panelOutputStateBits1To3NotAvailable.Size = new System.Drawing.Size(215, 66);
            this.panelOutputStateBits1To3NotAvailable.TabIndex = 105;
            //
            // label34
            //
            this.label34.BackColor = System.Drawing.Color.Transparent;
            this.label34.Location = new System.Drawing.Point(3, 28);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(58, 19);
            this.label34.TabIndex = 11;
            this.label34.Text = "N/A";
            this.label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label37
            //
            this.label37.BackColor = System.Drawing.Color.Transparent;
            this.label37.Location = new System.Drawing.Point(73, 28);
            this.label37.Name = "label37";
            this.label37.Size = new System.Drawing.Size(58, 19);
            this.label37.TabIndex = 10;
            this.label37.Text = "N/A";
            this.label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label42
            //
            this.label42.BackColor = System.Drawing.Color.Transparent;
            this.label42.Location = new System.Drawing.Point(146, 28);
            this.label42.Name = "label42";
            this.label42.Size = new System.Drawing.Size(58, 19);
            this.label42.TabIndex = 9;
            this.label42.Text = "N/A";
            this.label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // toggleOutputStateBit0
            //
            this.toggleOutputStateBit0.BackColor = System.Drawing.Color.Transparent;
            this.toggleOutputStateBit0.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputStateBit0.BackgroundImage")));
            this.toggleOutputStateBit0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleOutputStateBit0.Checked = true;
            this.toggleOutputStateBit0.CheckedImageIndex = 0;
            this.toggleOutputStateBit0.CheckedImageKey = "";
            this.toggleOutputStateBit0.CheckedText = "High";
            this.toggleOutputStateBit0.ImageList = this.imageList2;
            this.toggleOutputStateBit0.InvertState = true;
            this.toggleOutputStateBit0.Location = new System.Drawing.Point(333, 3);
            this.toggleOutputStateBit0.Name = "toggleOutputStateBit0";
            this.toggleOutputStateBit0.Size = new System.Drawing.Size(42, 65);
            this.toggleOutputStateBit0.TabIndex = 3;
            this.toolTip1.SetToolTip(this.toggleOutputStateBit0, "Sets the output state for bit 0 to low or high.");
            this.toggleOutputStateBit0.UnCheckedImageIndex = 1;
            this.toggleOutputStateBit0.UnCheckedImageKey = "";
            this.toggleOutputStateBit0.UnCheckedText = "Low";
            this.toggleOutputStateBit0.CheckedChanged += new System.EventHandler(this.toggleOutputStateBit0_CheckedChanged);
            //
            // toggleOutputStateBit3
            //
            this.toggleOutputStateBit3.BackColor = System.Drawing.Color.Transparent;
            this.toggleOutputStateBit3.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputStateBit3.BackgroundImage")));
            this.toggleOutputStateBit3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleOutputStateBit3.Checked = false;
            this.toggleOutputStateBit3.CheckedImageIndex = 0;
            this.toggleOutputStateBit3.CheckedImageKey = "";
            this.toggleOutputStateBit3.CheckedText = "High";
            this.toggleOutputStateBit3.ImageList = this.imageList2;
            this.toggleOutputStateBit3.InvertState = true;
            this.toggleOutputStateBit3.Location = new System.Drawing.Point(117, 3);
            this.toggleOutputStateBit3.Name = "toggleOutputStateBit3";
            this.toggleOutputStateBit3.Size = new System.Drawing.Size(42, 65);
            this.toggleOutputStateBit3.TabIndex = 0;
            this.toolTip1.SetToolTip(this.toggleOutputStateBit3, "Sets the output state for bit 3 to low or high.");
            this.toggleOutputStateBit3.UnCheckedImageIndex = 1;
            this.toggleOutputStateBit3.UnCheckedImageKey = "";
            this.toggleOutputStateBit3.UnCheckedText = "Low";
            this.toggleOutputStateBit3.CheckedChanged += new System.EventHandler(this.toggleOutputStateBit3_CheckedChanged);
            //
            // panel5
            //
            this.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel5.Controls.Add(this.panelInterruptPolarityBits1To3NotAvailable);
            this.panel5.Controls.Add(this.toggleInterruptPolarity2);
            this.panel5.Controls.Add(this.toggleInterruptPolarity1);
            this.panel5.Controls.Add(this.toggleInterruptPolarity3);
            this.panel5.Controls.Add(this.toggleInterruptPolarity0);
            this.panel5.Controls.Add(this.label20);
            this.panel5.Location = new System.Drawing.Point(5, 300);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(390, 72);
            this.panel5.TabIndex = 7;
            //
            // panelInterruptPolarityBits1To3NotAvailable
            //
            this.panelInterruptPolarityBits1To3NotAvailable.BackColor = System.Drawing.Color.Transparent;
            this.panelInterruptPolarityBits1To3NotAvailable.Controls.Add(this.label10);
            this.panelInterruptPolarityBits1To3NotAvailable.Controls.Add(this.label8);
            this.panelInterruptPolarityBits1To3NotAvailable.Controls.Add(this.label7);
            this.panelInterruptPolarityBits1To3NotAvailable.Location = new System.Drawing.Point(-1000, 1);
            this.panelInterruptPolarityBits1To3NotAvailable.Name = "panelInterruptPolarityBits1To3NotAvailable";
            this.panelInterruptPolarityBits1To3NotAvailable.Size = new System.Drawing.Size(215, 66);
            this.panelInterruptPolarityBits1To3NotAvailable.TabIndex = 107;
            //
            // label10
            //
            this.label10.BackColor = System.Drawing.Color.Transparent;
            this.label10.Location = new System.Drawing.Point(3, 29);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(58, 19);
            this.label10.TabIndex = 5;
            this.label10.Text = "N/A";
            this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label8
            //
            this.label8.BackColor = System.Drawing.Color.Transparent;
            this.label8.Location = new System.Drawing.Point(73, 29);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(58, 19);
            this.label8.TabIndex = 5;
            this.label8.Text = "N/A";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label7
            //
            this.label7.BackColor = System.Drawing.Color.Transparent;
            this.label7.Location = new System.Drawing.Point(146, 29);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(58, 19);
            this.label7.TabIndex = 5;
            this.label7.Text = "N/A";
            this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // toggleInterruptPolarity3
            //
            this.toggleInterruptPolarity3.BackColor = System.Drawing.Color.Transparent;
            this.toggleInterruptPolarity3.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleInterruptPolarity3.BackgroundImage")));
            this.toggleInterruptPolarity3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleInterruptPolarity3.Checked = false;
            this.toggleInterruptPolarity3.CheckedImageIndex = 0;
            this.toggleInterruptPolarity3.CheckedImageKey = "";
            this.toggleInterruptPolarity3.CheckedText = "High->Low";
            this.toggleInterruptPolarity3.ImageList = this.imageList2;
            this.toggleInterruptPolarity3.InvertState = false;
            this.toggleInterruptPolarity3.Location = new System.Drawing.Point(106, 7);
            this.toggleInterruptPolarity3.Name = "toggleInterruptPolarity3";
            this.toggleInterruptPolarity3.Size = new System.Drawing.Size(65, 65);
            this.toggleInterruptPolarity3.TabIndex = 0;
            this.toolTip1.SetToolTip(this.toggleInterruptPolarity3, "Sets the interrupt polarity to trigger on a transition from either High to Low or" +
        " Low to High.");
            this.toggleInterruptPolarity3.UnCheckedImageIndex = 1;
            this.toggleInterruptPolarity3.UnCheckedImageKey = "";
            this.toggleInterruptPolarity3.UnCheckedText = "Low->High";
            this.toggleInterruptPolarity3.CheckedChanged += new System.EventHandler(this.toggleInterruptPolarity3_CheckedChanged);
            //
            // toggleInterruptPolarity0
            //
            this.toggleInterruptPolarity0.BackColor = System.Drawing.Color.Transparent;
            this.toggleInterruptPolarity0.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleInterruptPolarity0.BackgroundImage")));
            this.toggleInterruptPolarity0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleInterruptPolarity0.Checked = false;
            this.toggleInterruptPolarity0.CheckedImageIndex = 0;
            this.toggleInterruptPolarity0.CheckedImageKey = "";
            this.toggleInterruptPolarity0.CheckedText = "High->Low";
            this.toggleInterruptPolarity0.ImageList = this.imageList2;
            this.toggleInterruptPolarity0.InvertState = false;
            this.toggleInterruptPolarity0.Location = new System.Drawing.Point(322, 7);
            this.toggleInterruptPolarity0.Name = "toggleInterruptPolarity0";
            this.toggleInterruptPolarity0.Size = new System.Drawing.Size(65, 65);
            this.toggleInterruptPolarity0.TabIndex = 3;
            this.toolTip1.SetToolTip(this.toggleInterruptPolarity0, "Sets the interrupt polarity to trigger on a transition from either High to Low or" +
        " Low to High.");
            this.toggleInterruptPolarity0.UnCheckedImageIndex = 1;
            this.toggleInterruptPolarity0.UnCheckedImageKey = "";
            this.toggleInterruptPolarity0.UnCheckedText = "Low->High";
            this.toggleInterruptPolarity0.CheckedChanged += new System.EventHandler(this.toggleInterruptPolarity0_CheckedChanged);
            //
            // panel4
            //
            this.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel4.Controls.Add(this.panelInterruptBits1To3NotAvailable);
            this.panel4.Controls.Add(this.label19);
            this.panel4.Controls.Add(this.chkInterruptEnableBit2);
            this.panel4.Controls.Add(this.chkInterruptEnableBit1);
            this.panel4.Controls.Add(this.chkInterruptEnableBit3);
            this.panel4.Controls.Add(this.chkInterruptEnableBit0);
            this.panel4.Location = new System.Drawing.Point(5, 248);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(390, 27);
            this.panel4.TabIndex = 102;
            //
            // panelInterruptBits1To3NotAvailable
            //
            this.panelInterruptBits1To3NotAvailable.BackColor = System.Drawing.Color.Transparent;
            this.panelInterruptBits1To3NotAvailable.Controls.Add(this.label13);
            this.panelInterruptBits1To3NotAvailable.Controls.Add(this.label14);
            this.panelInterruptBits1To3NotAvailable.Controls.Add(this.label15);
            this.panelInterruptBits1To3NotAvailable.Location = new System.Drawing.Point(-1000, 1);
            this.panelInterruptBits1To3NotAvailable.Name = "panelInterruptBits1To3NotAvailable";
            this.panelInterruptBits1To3NotAvailable.Size = new System.Drawing.Size(215, 22);
            this.panelInterruptBits1To3NotAvailable.TabIndex = 105;
            //
            // label13
            //
            this.label13.BackColor = System.Drawing.Color.Transparent;
            this.label13.Location = new System.Drawing.Point(3, 2);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(58, 19);
            this.label13.TabIndex = 8;
            this.label13.Text = "N/A";
            this.label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label14
            //
            this.label14.BackColor = System.Drawing.Color.Transparent;
            this.label14.Location = new System.Drawing.Point(73, 2);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(58, 19);
            this.label14.TabIndex = 7;
            this.label14.Text = "N/A";
            this.label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label15
            //
            this.label15.BackColor = System.Drawing.Color.Transparent;
            this.label15.Location = new System.Drawing.Point(146, 2);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(58, 19);
            this.label15.TabIndex = 6;
            this.label15.Text = "N/A";
            this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // panel3
            //
            this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel3.Controls.Add(this.panelDirectionBits1To3NotAvailable);
            this.panel3.Controls.Add(this.toggleDirectionBit0);
            this.panel3.Controls.Add(this.label18);
            this.panel3.Controls.Add(this.toggleDirectionBit3);
            this.panel3.Controls.Add(this.toggleDirectionBit2);
            this.panel3.Controls.Add(this.toggleDirectionBit1);
            this.panel3.Location = new System.Drawing.Point(5, 177);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(390, 72);
            this.panel3.TabIndex = 6;
            //
            // panelDirectionBits1To3NotAvailable
            //
            this.panelDirectionBits1To3NotAvailable.BackColor = System.Drawing.Color.Transparent;
            this.panelDirectionBits1To3NotAvailable.Controls.Add(this.label16);
            this.panelDirectionBits1To3NotAvailable.Controls.Add(this.label17);
            this.panelDirectionBits1To3NotAvailable.Controls.Add(this.label26);
            this.panelDirectionBits1To3NotAvailable.Location = new System.Drawing.Point(-1000, 2);
            this.panelDirectionBits1To3NotAvailable.Name = "panelDirectionBits1To3NotAvailable";
            this.panelDirectionBits1To3NotAvailable.Size = new System.Drawing.Size(215, 66);
            this.panelDirectionBits1To3NotAvailable.TabIndex = 106;
            //
            // label16
            //
            this.label16.BackColor = System.Drawing.Color.Transparent;
            this.label16.Location = new System.Drawing.Point(3, 26);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(58, 19);
            this.label16.TabIndex = 8;
            this.label16.Text = "N/A";
            this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label17
            //
            this.label17.BackColor = System.Drawing.Color.Transparent;
            this.label17.Location = new System.Drawing.Point(73, 26);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(58, 19);
            this.label17.TabIndex = 7;
            this.label17.Text = "N/A";
            this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label26
            //
            this.label26.BackColor = System.Drawing.Color.Transparent;
            this.label26.Location = new System.Drawing.Point(146, 26);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(58, 19);
            this.label26.TabIndex = 6;
            this.label26.Text = "N/A";
            this.label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // toggleDirectionBit0
            //
            this.toggleDirectionBit0.BackColor = System.Drawing.Color.Transparent;
            this.toggleDirectionBit0.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleDirectionBit0.BackgroundImage")));
            this.toggleDirectionBit0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleDirectionBit0.Checked = false;
            this.toggleDirectionBit0.CheckedImageIndex = 0;
            this.toggleDirectionBit0.CheckedImageKey = "";
            this.toggleDirectionBit0.CheckedText = "Output";
            this.toggleDirectionBit0.ImageList = this.imageList2;
            this.toggleDirectionBit0.InvertState = false;
            this.toggleDirectionBit0.Location = new System.Drawing.Point(333, 3);
            this.toggleDirectionBit0.Name = "toggleDirectionBit0";
            this.toggleDirectionBit0.Size = new System.Drawing.Size(42, 65);
            this.toggleDirectionBit0.TabIndex = 2;
            this.toolTip1.SetToolTip(this.toggleDirectionBit0, "Sets the IO bit 0 direction as either input or output.");
            this.toggleDirectionBit0.UnCheckedImageIndex = 1;
            this.toggleDirectionBit0.UnCheckedImageKey = "";
            this.toggleDirectionBit0.UnCheckedText = "Input";
            this.toggleDirectionBit0.CheckedChanged += new System.EventHandler(this.toggleDirectionBit0_CheckedChanged);
            //
            // toggleDirectionBit3
            //
            this.toggleDirectionBit3.BackColor = System.Drawing.Color.Transparent;
            this.toggleDirectionBit3.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleDirectionBit3.BackgroundImage")));
            this.toggleDirectionBit3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleDirectionBit3.Checked = false;
            this.toggleDirectionBit3.CheckedImageIndex = 0;
            this.toggleDirectionBit3.CheckedImageKey = "";
            this.toggleDirectionBit3.CheckedText = "Output";
            this.toggleDirectionBit3.ImageList = this.imageList2;
            this.toggleDirectionBit3.InvertState = false;
            this.toggleDirectionBit3.Location = new System.Drawing.Point(117, 3);
            this.toggleDirectionBit3.Name = "toggleDirectionBit3";
            this.toggleDirectionBit3.Size = new System.Drawing.Size(42, 65);
            this.toggleDirectionBit3.TabIndex = 5;
            this.toolTip1.SetToolTip(this.toggleDirectionBit3, "Sets the IO bit 3 direction as either input or output.");
            this.toggleDirectionBit3.UnCheckedImageIndex = 1;
            this.toggleDirectionBit3.UnCheckedImageKey = "";
            this.toggleDirectionBit3.UnCheckedText = "Input";
            this.toggleDirectionBit3.CheckedChanged += new System.EventHandler(this.toggleDirectionBit3_CheckedChanged);
            //
            // panel1
            //
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.panelInputStateBits1To3NotAvailable);
            this.panel1.Controls.Add(this.picInputBit1Indicator);
            this.panel1.Controls.Add(this.picInputBit2Indicator);
            this.panel1.Controls.Add(this.picInputBit0Indicator);
            this.panel1.Controls.Add(this.picInputBit3Indicator);
            this.panel1.Controls.Add(this.label5);
            this.panel1.Location = new System.Drawing.Point(5, 81);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(390, 27);
            this.panel1.TabIndex = 99;
            //
            // panelInputStateBits1To3NotAvailable
            //
            this.panelInputStateBits1To3NotAvailable.BackColor = System.Drawing.Color.Transparent;
            this.panelInputStateBits1To3NotAvailable.Controls.Add(this.label48);
            this.panelInputStateBits1To3NotAvailable.Controls.Add(this.label49);
            this.panelInputStateBits1To3NotAvailable.Controls.Add(this.label50);
            this.panelInputStateBits1To3NotAvailable.Location = new System.Drawing.Point(-1000, 1);
            this.panelInputStateBits1To3NotAvailable.Name = "panelInputStateBits1To3NotAvailable";
            this.panelInputStateBits1To3NotAvailable.Size = new System.Drawing.Size(215, 22);
            this.panelInputStateBits1To3NotAvailable.TabIndex = 104;
            //
            // label48
            //
            this.label48.BackColor = System.Drawing.Color.Transparent;
            this.label48.Location = new System.Drawing.Point(3, 2);
            this.label48.Name = "label48";
            this.label48.Size = new System.Drawing.Size(58, 19);
            this.label48.TabIndex = 11;
            this.label48.Text = "N/A";
            this.label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label49
            //
            this.label49.BackColor = System.Drawing.Color.Transparent;
            this.label49.Location = new System.Drawing.Point(73, 2);
            this.label49.Name = "label49";
            this.label49.Size = new System.Drawing.Size(58, 19);
            this.label49.TabIndex = 10;
            this.label49.Text = "N/A";
            this.label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // label50
            //
            this.label50.BackColor = System.Drawing.Color.Transparent;
            this.label50.Location = new System.Drawing.Point(146, 2);
            this.label50.Name = "label50";
            this.label50.Size = new System.Drawing.Size(58, 19);
            this.label50.TabIndex = 9;
            this.label50.Text = "N/A";
            this.label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // picInputBit0Indicator
            //
            this.picInputBit0Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picInputBit0Indicator.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit0Indicator.Image")));
            this.picInputBit0Indicator.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit0Indicator.InitialImage")));
            this.picInputBit0Indicator.Location = new System.Drawing.Point(345, 3);
            this.picInputBit0Indicator.Name = "picInputBit0Indicator";
            this.picInputBit0Indicator.Size = new System.Drawing.Size(19, 19);
            this.picInputBit0Indicator.TabIndex = 83;
            this.picInputBit0Indicator.TabStop = false;
            this.toolTip1.SetToolTip(this.picInputBit0Indicator, "Indicates the actual input state of bit 0.  State is low when light is on.");
            //
            // picInputBit3Indicator
            //
            this.picInputBit3Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picInputBit3Indicator.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit3Indicator.Image")));
            this.picInputBit3Indicator.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit3Indicator.InitialImage")));
            this.picInputBit3Indicator.Location = new System.Drawing.Point(129, 3);
            this.picInputBit3Indicator.Name = "picInputBit3Indicator";
            this.picInputBit3Indicator.Size = new System.Drawing.Size(19, 19);
            this.picInputBit3Indicator.TabIndex = 81;
            this.picInputBit3Indicator.TabStop = false;
            this.toolTip1.SetToolTip(this.picInputBit3Indicator, "Indicates the actual input state of bit 3.  State is low when light is on.");
            //
            // tabMotorControl
            //
            this.tabMotorControl.Controls.Add(this.panelConnectionClosed3);
            this.tabMotorControl.Controls.Add(this.panelMove);
            this.tabMotorControl.Controls.Add(this.optJog);
            this.tabMotorControl.Controls.Add(this.optMove);
            this.tabMotorControl.Controls.Add(this.chkEnableMotorControl);
            this.tabMotorControl.Controls.Add(this.trackBarJogSpeed);
            this.tabMotorControl.Controls.Add(this.lblAcceleration);
            this.tabMotorControl.Controls.Add(this.nudJogRate);
            this.tabMotorControl.Controls.Add(this.nudAcceleration);
            this.tabMotorControl.Controls.Add(this.btnSwapSignOnJogRate);
            this.tabMotorControl.Controls.Add(this.lblForward);
            this.tabMotorControl.Controls.Add(this.lblCenterMark);
            this.tabMotorControl.Controls.Add(this.lblReverse);
            this.tabMotorControl.Controls.Add(this.label22);
            this.tabMotorControl.Controls.Add(this.lblMotorStatus);
            this.tabMotorControl.Controls.Add(this.btnResume);
            this.tabMotorControl.Controls.Add(this.btnPause);
            this.tabMotorControl.Controls.Add(this.btnStart);
            this.tabMotorControl.Controls.Add(this.btnHalt);
            this.tabMotorControl.Controls.Add(this.btnStop);
            this.tabMotorControl.Location = new System.Drawing.Point(4, 25);
            this.tabMotorControl.Name = "tabMotorControl";
            this.tabMotorControl.Size = new System.Drawing.Size(643, 471);
            this.tabMotorControl.TabIndex = 2;
            this.tabMotorControl.Text = "Motor Control";
            this.tabMotorControl.UseVisualStyleBackColor = true;
            //
            // panelConnectionClosed3
            //
            this.panelConnectionClosed3.BackColor = System.Drawing.SystemColors.Control;
            this.panelConnectionClosed3.Controls.Add(this.label54);
            this.panelConnectionClosed3.Location = new System.Drawing.Point(-1000, 0);
            this.panelConnectionClosed3.Name = "panelConnectionClosed3";
            this.panelConnectionClosed3.Size = new System.Drawing.Size(626, 491);
            this.panelConnectionClosed3.TabIndex = 141;
            //
            // label54
            //
            this.label54.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label54.ForeColor = System.Drawing.Color.DarkBlue;
            this.label54.Location = new System.Drawing.Point(14, 219);
            this.label54.Name = "label54";
            this.label54.Size = new System.Drawing.Size(599, 40);
            this.label54.TabIndex = 7;
            this.label54.Text = "Connection Closed.";
            this.label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // panelMove
            //
            this.panelMove.Controls.Add(this.nudStepRate);
            this.panelMove.Controls.Add(this.lblStepRate);
            this.panelMove.Controls.Add(this.nudStepsToMove);
            this.panelMove.Controls.Add(this.btnSwapSignOnStepsToMove);
            this.panelMove.Controls.Add(this.lblSteps);
            this.panelMove.Location = new System.Drawing.Point(5, 72);
            this.panelMove.Name = "panelMove";
            this.panelMove.Size = new System.Drawing.Size(200, 56);
            this.panelMove.TabIndex = 4;
            //
            // optJog
            //
            this.optJog.AutoSize = true;
            this.optJog.Location = new System.Drawing.Point(89, 26);
            this.optJog.Name = "optJog";
            this.optJog.Size = new System.Drawing.Size(42, 17);
            this.optJog.TabIndex = 1;
            this.optJog.Text = "Jog";
            this.toolTip1.SetToolTip(this.optJog, "Select Jog to configure a Jog operation.");
            this.optJog.UseVisualStyleBackColor = true;
            this.optJog.CheckedChanged += new System.EventHandler(this.optJog_CheckedChanged);
            //
            // optMove
            //
            this.optMove.AutoSize = true;
            this.optMove.Checked = true;
            this.optMove.Location = new System.Drawing.Point(16, 26);
            this.optMove.Name = "optMove";
            this.optMove.Size = new System.Drawing.Size(52, 17);
            this.optMove.TabIndex = 0;
            this.optMove.TabStop = true;
            this.optMove.Text = "Move";
            this.toolTip1.SetToolTip(this.optMove, "Select to Move to configure a move operation.");
            this.optMove.UseVisualStyleBackColor = true;
            this.optMove.CheckedChanged += new System.EventHandler(this.optMove_CheckedChanged);
            //
            // lblForward
            //
            this.lblForward.AutoSize = true;
            this.lblForward.Location = new System.Drawing.Point(521, 108);
            this.lblForward.Name = "lblForward";
            this.lblForward.Size = new System.Drawing.Size(40, 13);
            this.lblForward.TabIndex = 14;
            this.lblForward.Text = "13,000";
            this.lblForward.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblForward.Visible = false;
            //
            // lblCenterMark
            //
            this.lblCenterMark.AutoSize = true;
            this.lblCenterMark.Location = new System.Drawing.Point(364, 108);
            this.lblCenterMark.Name = "lblCenterMark";
            this.lblCenterMark.Size = new System.Drawing.Size(50, 13);
            this.lblCenterMark.TabIndex = 13;
            this.lblCenterMark.Text = "Jog Rate";
            this.lblCenterMark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblCenterMark.Visible = false;
            //
            // lblReverse
            //
            this.lblReverse.AutoSize = true;
            this.lblReverse.Location = new System.Drawing.Point(225, 108);
            this.lblReverse.Name = "lblReverse";
            this.lblReverse.Size = new System.Drawing.Size(13, 13);
            this.lblReverse.TabIndex = 12;
            this.lblReverse.Text = "0";
            this.lblReverse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblReverse.Visible = false;
            //
            // btnResume
            //
            this.btnResume.Enabled = false;
            this.btnResume.Image = ((System.Drawing.Image)(resources.GetObject("btnResume.Image")));
            this.btnResume.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnResume.Location = new System.Drawing.Point(358, 45);
            this.btnResume.Name = "btnResume";
            this.btnResume.Size = new System.Drawing.Size(63, 57);
            this.btnResume.TabIndex = 9;
            this.btnResume.Text = "Resume";
            this.btnResume.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.toolTip1.SetToolTip(this.btnResume, "Click to resume a paused move or jog operation.");
            this.btnResume.UseVisualStyleBackColor = true;
            this.btnResume.Click += new System.EventHandler(this.btnResume_Click);
            //
            // btnPause
            //
            this.btnPause.Enabled = false;
            this.btnPause.Image = ((System.Drawing.Image)(resources.GetObject("btnPause.Image")));
            this.btnPause.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnPause.Location = new System.Drawing.Point(289, 45);
            this.btnPause.Name = "btnPause";
            this.btnPause.Size = new System.Drawing.Size(63, 57);
            this.btnPause.TabIndex = 8;
            this.btnPause.Text = "Pause";
            this.btnPause.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.toolTip1.SetToolTip(this.btnPause, "Click to cause the move or jog to ramp down to zero using the specified accleratio" +
        "n rate.");
            this.btnPause.UseVisualStyleBackColor = true;
            this.btnPause.Click += new System.EventHandler(this.btnPause_Click);
            //
            // btnStart
            //
            this.btnStart.Enabled = false;
            this.btnStart.Image = ((System.Drawing.Image)(resources.GetObject("btnStart.Image")));
            this.btnStart.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnStart.Location = new System.Drawing.Point(220, 45);
            this.btnStart.Name = "btnStart";
            this.btnStart.Size = new System.Drawing.Size(63, 57);
            this.btnStart.TabIndex = 7;
            this.btnStart.Text = "Start";
            this.btnStart.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.toolTip1.SetToolTip(this.btnStart, "Click to start the move or jog.");
            this.btnStart.UseVisualStyleBackColor = true;
            this.btnStart.Click += new System.EventHandler(this.btnStart_Click);
            //
            // btnHalt
            //
            this.btnHalt.Enabled = false;
            this.btnHalt.Image = ((System.Drawing.Image)(resources.GetObject("btnHalt.Image")));
            this.btnHalt.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnHalt.Location = new System.Drawing.Point(496, 45);
            this.btnHalt.Name = "btnHalt";
            this.btnHalt.Size = new System.Drawing.Size(63, 57);
            this.btnHalt.TabIndex = 11;
            this.btnHalt.Text = "Halt";
            this.btnHalt.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.toolTip1.SetToolTip(this.btnHalt, "Click to immediately stop output of steps. Cancels a move or jog operation.");
            this.btnHalt.UseVisualStyleBackColor = true;
            this.btnHalt.Click += new System.EventHandler(this.btnHalt_Click);
            //
            // btnStop
            //
            this.btnStop.Enabled = false;
            this.btnStop.Image = ((System.Drawing.Image)(resources.GetObject("btnStop.Image")));
            this.btnStop.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnStop.Location = new System.Drawing.Point(427, 45);
            this.btnStop.Name = "btnStop";
            this.btnStop.Size = new System.Drawing.Size(63, 57);
            this.btnStop.TabIndex = 10;
            this.btnStop.Text = "Stop";
            this.btnStop.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.toolTip1.SetToolTip(this.btnStop, "Click to decelerate an active move or jog operation to a 0 using the specified ac" +
        "celeration. Cancels a move or jog operation.");
            this.btnStop.UseVisualStyleBackColor = true;
            this.btnStop.Click += new System.EventHandler(this.btnStop_Click);
            //
            // tabRegisterEditor
            //
            this.tabRegisterEditor.BackColor = System.Drawing.Color.Transparent;
            this.tabRegisterEditor.Controls.Add(this.mRegisterEditor);
            this.tabRegisterEditor.Controls.Add(this.panelConnectionClosed4);
            this.tabRegisterEditor.Location = new System.Drawing.Point(4, 25);
            this.tabRegisterEditor.Name = "tabRegisterEditor";
            this.tabRegisterEditor.Size = new System.Drawing.Size(643, 471);
            this.tabRegisterEditor.TabIndex = 3;
            this.tabRegisterEditor.Text = "Register Editor";
            //
            // mRegisterEditor
            //
            this.mRegisterEditor.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.mRegisterEditor.BackColor = System.Drawing.Color.Transparent;
            this.mRegisterEditor.Device = null;
            this.mRegisterEditor.Dock = System.Windows.Forms.DockStyle.Fill;
            this.mRegisterEditor.Location = new System.Drawing.Point(0, 0);
            this.mRegisterEditor.Name = "mRegisterEditor";
            this.mRegisterEditor.RefreshTimerEnabled = false;
            this.mRegisterEditor.Size = new System.Drawing.Size(643, 471);
            this.mRegisterEditor.TabIndex = 2;
            //
            // panelConnectionClosed4
            //
            this.panelConnectionClosed4.BackColor = System.Drawing.SystemColors.Control;
            this.panelConnectionClosed4.Controls.Add(this.label56);
            this.panelConnectionClosed4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.panelConnectionClosed4.Location = new System.Drawing.Point(-1000, 0);
            this.panelConnectionClosed4.Name = "panelConnectionClosed4";
            this.panelConnectionClosed4.Size = new System.Drawing.Size(626, 491);
            this.panelConnectionClosed4.TabIndex = 17;
            //
            // label56
            //
            this.label56.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label56.ForeColor = System.Drawing.Color.DarkBlue;
            this.label56.Location = new System.Drawing.Point(14, 219);
            this.label56.Name = "label56";
            this.label56.Size = new System.Drawing.Size(599, 40);
            this.label56.TabIndex = 7;
            this.label56.Text = "Connection Closed.";
            this.label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // tabDataLogging
            //
            this.tabDataLogging.Controls.Add(this.txtDataLoggingStatus);
            this.tabDataLogging.Controls.Add(this.grpDataLoggingSettings);
            this.tabDataLogging.Controls.Add(this.grpExcelLogging);
            this.tabDataLogging.Controls.Add(this.label4);
            this.tabDataLogging.Controls.Add(this.panelConnectionClosed5);
            this.tabDataLogging.Controls.Add(this.lblSamplesCollected);
            this.tabDataLogging.Controls.Add(this.label23);
            this.tabDataLogging.Controls.Add(this.lvDataLog);
            this.tabDataLogging.Controls.Add(this.txtLogFileName);
            this.tabDataLogging.Controls.Add(this.btnReadLogFile);
            this.tabDataLogging.Controls.Add(this.btnStartLogging);
            this.tabDataLogging.Controls.Add(this.label36);
            this.tabDataLogging.Controls.Add(this.btnClearLogListView);
            this.tabDataLogging.Controls.Add(this.label35);
            this.tabDataLogging.Controls.Add(this.btnStopLogging);
            this.tabDataLogging.Controls.Add(this.btnSetLogFileName);
            this.tabDataLogging.Controls.Add(this.optAppendToLogFile);
            this.tabDataLogging.Controls.Add(this.nudSamplesToCollect);
            this.tabDataLogging.Controls.Add(this.optOverwriteLogFile);
            this.tabDataLogging.Controls.Add(this.nudMaxDataLogEntries);
            this.tabDataLogging.Location = new System.Drawing.Point(4, 25);
            this.tabDataLogging.Name = "tabDataLogging";
            this.tabDataLogging.Size = new System.Drawing.Size(643, 471);
            this.tabDataLogging.TabIndex = 4;
            this.tabDataLogging.Text = "Data Logging";
            this.tabDataLogging.UseVisualStyleBackColor = true;
            //
            // txtDataLoggingStatus
            //
            this.txtDataLoggingStatus.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtDataLoggingStatus.Location = new System.Drawing.Point(6, 200);
            this.txtDataLoggingStatus.Multiline = true;
            this.txtDataLoggingStatus.Name = "txtDataLoggingStatus";
        }
    }
}
