/*
 * Sets layout, images, tooltips and change handlers for the encoder tab's controls.
 */
using System;
using System.Windows.Forms;

namespace SyreLix
{
	public partial class DevicePanelQSB : SyreLix.DevicePanel
	{

        /// <summary>
        /// Reads the images and longer tooltips from this class's resources.
        /// </summary>
        private void InitializeComponentPart2()
	    {
		    System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DevicePanelQSB));
            // 
		    // toggleOutputStateBit2
		    // 
		    this.toggleOutputStateBit2.TabIndex = 1;
		    this.toolTip1.SetToolTip(this.toggleOutputStateBit2, "Sets the output state for bit 2 to low or high.");
		    this.toggleOutputStateBit2.UnCheckedImageIndex = 1;
		    this.toggleOutputStateBit2.UnCheckedImageKey = "";
		    this.toggleOutputStateBit2.UnCheckedText = "Low";
		    this.toggleOutputStateBit2.CheckedChanged += new System.EventHandler(this.toggleOutputStateBit2_CheckedChanged);
            // 
		    // toggleOutputStateBit1
		    // 
		    this.toggleOutputStateBit1.BackColor = System.Drawing.Color.Transparent;
		    this.toggleOutputStateBit1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputStateBit1.BackgroundImage")));
		    this.toggleOutputStateBit1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.toggleOutputStateBit1.Checked = false;
		    this.toggleOutputStateBit1.CheckedImageIndex = 0;
		    this.toggleOutputStateBit1.CheckedImageKey = "";
		    this.toggleOutputStateBit1.CheckedText = "High";
		    this.toggleOutputStateBit1.ImageList = this.imageList2;
		    this.toggleOutputStateBit1.InvertState = true;
		    this.toggleOutputStateBit1.Location = new System.Drawing.Point(261, 3);
		    this.toggleOutputStateBit1.Name = "toggleOutputStateBit1";
		    this.toggleOutputStateBit1.Size = new System.Drawing.Size(42, 65);
		    this.toggleOutputStateBit1.TabIndex = 2;
		    this.toolTip1.SetToolTip(this.toggleOutputStateBit1, "Sets the output state for bit 1 to low or high.");
		    this.toggleOutputStateBit1.UnCheckedImageIndex = 1;
		    this.toggleOutputStateBit1.UnCheckedImageKey = "";
		    this.toggleOutputStateBit1.UnCheckedText = "Low";
		    this.toggleOutputStateBit1.CheckedChanged += new System.EventHandler(this.toggleOutputStateBit1_CheckedChanged);
            // 
		    // toggleDirectionBit2
		    // 
		    this.toggleDirectionBit2.BackColor = System.Drawing.Color.Transparent;
		    this.toggleDirectionBit2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleDirectionBit2.BackgroundImage")));
		    this.toggleDirectionBit2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.toggleDirectionBit2.Checked = false;
		    this.toggleDirectionBit2.CheckedImageIndex = 0;
		    this.toggleDirectionBit2.CheckedImageKey = "";
		    this.toggleDirectionBit2.CheckedText = "Output";
		    this.toggleDirectionBit2.ImageList = this.imageList2;
		    this.toggleDirectionBit2.InvertState = false;
		    this.toggleDirectionBit2.Location = new System.Drawing.Point(189, 3);
		    this.toggleDirectionBit2.Name = "toggleDirectionBit2";
		    this.toggleDirectionBit2.Size = new System.Drawing.Size(42, 65);
		    this.toggleDirectionBit2.TabIndex = 0;
		    this.toolTip1.SetToolTip(this.toggleDirectionBit2, "Sets the IO bit 2 direction as either input or output.");
		    this.toggleDirectionBit2.UnCheckedImageIndex = 1;
		    this.toggleDirectionBit2.UnCheckedImageKey = "";
		    this.toggleDirectionBit2.UnCheckedText = "Input";
		    this.toggleDirectionBit2.CheckedChanged += new System.EventHandler(this.toggleDirectionBit2_CheckedChanged);
		    // 
		    // toggleDirectionBit1
		    // 
		    this.toggleDirectionBit1.BackColor = System.Drawing.Color.Transparent;
		    this.toggleDirectionBit1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleDirectionBit1.BackgroundImage")));
		    this.toggleDirectionBit1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.toggleDirectionBit1.Checked = false;
		    this.toggleDirectionBit1.CheckedImageIndex = 0;
		    this.toggleDirectionBit1.CheckedImageKey = "";
		    this.toggleDirectionBit1.CheckedText = "Output";
		    this.toggleDirectionBit1.ImageList = this.imageList2;
		    this.toggleDirectionBit1.InvertState = false;
		    this.toggleDirectionBit1.Location = new System.Drawing.Point(261, 3);
		    this.toggleDirectionBit1.Name = "toggleDirectionBit1";
		    this.toggleDirectionBit1.Size = new System.Drawing.Size(42, 65);
		    this.toggleDirectionBit1.TabIndex = 1;
		    this.toolTip1.SetToolTip(this.toggleDirectionBit1, "Sets the IO bit 1 direction as either input or output.");
		    this.toggleDirectionBit1.UnCheckedImageIndex = 1;
		    this.toggleDirectionBit1.UnCheckedImageKey = "";
		    this.toggleDirectionBit1.UnCheckedText = "Input";
		    this.toggleDirectionBit1.CheckedChanged += new System.EventHandler(this.toggleDirectionBit1_CheckedChanged);
		    // 
		    // picInputBit2Indicator
		    // 
		    this.picInputBit2Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picInputBit2Indicator.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit2Indicator.Image")));
		    this.picInputBit2Indicator.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit2Indicator.InitialImage")));
		    this.picInputBit2Indicator.Location = new System.Drawing.Point(201, 3);
		    this.picInputBit2Indicator.Name = "picInputBit2Indicator";
		    this.picInputBit2Indicator.Size = new System.Drawing.Size(19, 19);
		    this.picInputBit2Indicator.TabIndex = 80;
		    this.picInputBit2Indicator.TabStop = false;
		    this.toolTip1.SetToolTip(this.picInputBit2Indicator, "Indicates the actual input state of bit 2.  State is low when light is on.");
		    // 
		    // picInputBit1Indicator
		    // 
		    this.picInputBit1Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picInputBit1Indicator.Image = ((System.Drawing.Image)(resources.GetObject("picInputBit1Indicator.Image")));
		    this.picInputBit1Indicator.InitialImage = ((System.Drawing.Image)(resources.GetObject("picInputBit1Indicator.InitialImage")));
		    this.picInputBit1Indicator.Location = new System.Drawing.Point(273, 3);
		    this.picInputBit1Indicator.Name = "picInputBit1Indicator";
		    this.picInputBit1Indicator.Size = new System.Drawing.Size(19, 19);
		    this.picInputBit1Indicator.TabIndex = 82;
		    this.picInputBit1Indicator.TabStop = false;
		    this.toolTip1.SetToolTip(this.picInputBit1Indicator, "Indicates the actual input state of bit 1.  State is low when light is on.");
		    // 
		    // groupBox6
		    // 
		    this.groupBox6.BackColor = System.Drawing.Color.Transparent;
		    this.groupBox6.Controls.Add(this.optEncoderModeAnalog);
		    this.groupBox6.Controls.Add(this.optEncoderModePWM);
		    this.groupBox6.Controls.Add(this.optEncoderModeQuadrature);
		    this.groupBox6.Location = new System.Drawing.Point(5, 6);
		    this.groupBox6.Name = "groupBox6";
		    this.groupBox6.Size = new System.Drawing.Size(242, 47);
		    this.groupBox6.TabIndex = 1;
		    this.groupBox6.TabStop = false;
		    this.groupBox6.Text = "Encoder Mode";
		    // 
		    // optEncoderModeAnalog
		    // 
		    this.optEncoderModeAnalog.AutoSize = true;
		    this.optEncoderModeAnalog.Location = new System.Drawing.Point(168, 19);
		    this.optEncoderModeAnalog.Name = "optEncoderModeAnalog";
		    this.optEncoderModeAnalog.Size = new System.Drawing.Size(58, 17);
		    this.optEncoderModeAnalog.TabIndex = 2;
		    this.optEncoderModeAnalog.Text = "Analog";
		    this.toolTip1.SetToolTip(this.optEncoderModeAnalog, "Select Analog when connecting to an analog encoder.");
		    this.optEncoderModeAnalog.UseVisualStyleBackColor = true;
		    this.optEncoderModeAnalog.CheckedChanged += new System.EventHandler(this.optEncoderModeAnalog_CheckedChanged);
		    // 
		    // optEncoderModePWM
		    // 
		    this.optEncoderModePWM.AutoSize = true;
		    this.optEncoderModePWM.Location = new System.Drawing.Point(92, 19);
		    this.optEncoderModePWM.Name = "optEncoderModePWM";
		    this.optEncoderModePWM.Size = new System.Drawing.Size(52, 17);
		    this.optEncoderModePWM.TabIndex = 1;
		    this.optEncoderModePWM.Text = "PWM";
		    this.toolTip1.SetToolTip(this.optEncoderModePWM, "Select PWM when connecting to an encoder that reports position using pulse width " +
		            "modulation.");
		    this.optEncoderModePWM.UseVisualStyleBackColor = true;
		    this.optEncoderModePWM.CheckedChanged += new System.EventHandler(this.optEncoderModePWM_CheckedChanged);
		    // 
		    // optEncoderModeQuadrature
		    // 
		    this.optEncoderModeQuadrature.AutoSize = true;
		    this.optEncoderModeQuadrature.Checked = true;
		    this.optEncoderModeQuadrature.Location = new System.Drawing.Point(6, 19);
		    this.optEncoderModeQuadrature.Name = "optEncoderModeQuadrature";
		    this.optEncoderModeQuadrature.Size = new System.Drawing.Size(78, 17);
		    this.optEncoderModeQuadrature.TabIndex = 0;
		    this.optEncoderModeQuadrature.TabStop = true;
		    this.optEncoderModeQuadrature.Text = "Quadrature";
		    this.toolTip1.SetToolTip(this.optEncoderModeQuadrature, "Select Quadrature when connecting to a quadrature type encoder.");
		    this.optEncoderModeQuadrature.UseVisualStyleBackColor = true;
		    this.optEncoderModeQuadrature.CheckedChanged += new System.EventHandler(this.optEncoderModeQuadrature_CheckedChanged);
		    // 
		    // quadratureModePanel
		    // 
		    this.quadratureModePanel.BackColor = System.Drawing.Color.Transparent;
		    this.quadratureModePanel.Controls.Add(this.picToggleDown);
		    this.quadratureModePanel.Controls.Add(this.picToggleUp);
		    this.quadratureModePanel.Controls.Add(this.picLEDGreen);
		    this.quadratureModePanel.Controls.Add(this.picLEDGrey);
		    this.quadratureModePanel.Controls.Add(this.chkShowMultiturn);
		    this.quadratureModePanel.Controls.Add(this.lblCalculatedPosition);
		    this.quadratureModePanel.Controls.Add(this.label66);
		    this.quadratureModePanel.Controls.Add(this.groupBox1);
		    this.quadratureModePanel.Controls.Add(this.lblRevolutions);
		    this.quadratureModePanel.Controls.Add(this.lblSignedCount);
		    this.quadratureModePanel.Controls.Add(this.lblEncoderCaptureRegister);
		    this.quadratureModePanel.Controls.Add(this.groupBox3);
		    this.quadratureModePanel.Controls.Add(this.groupBox11);
		    this.quadratureModePanel.Controls.Add(this.btnSaveSettings);
		    this.quadratureModePanel.Controls.Add(this.groupBox4);
		    this.quadratureModePanel.Controls.Add(this.label47);
		    this.quadratureModePanel.Controls.Add(this.label40);
		    this.quadratureModePanel.Controls.Add(this.label65);
		    this.quadratureModePanel.Controls.Add(this.label41);
		    this.quadratureModePanel.Controls.Add(this.groupBox7);
		    this.quadratureModePanel.Controls.Add(this.groupBox13);
		    this.quadratureModePanel.Controls.Add(this.lblDTRRegister);
		    this.quadratureModePanel.Controls.Add(this.chkInvertB);
		    this.quadratureModePanel.Controls.Add(this.chkCounterEnabled);
		    this.quadratureModePanel.Controls.Add(this.label38);
		    this.quadratureModePanel.Controls.Add(this.btnResetCount);
		    this.quadratureModePanel.Controls.Add(this.txtPresetMatchRegister);
		    this.quadratureModePanel.Controls.Add(this.txtCPR);
		    this.quadratureModePanel.Controls.Add(this.groupBox5);
		    this.quadratureModePanel.Controls.Add(this.txtCounter);
		    this.quadratureModePanel.Dock = System.Windows.Forms.DockStyle.Fill;
		    this.quadratureModePanel.Location = new System.Drawing.Point(3, 3);
		    this.quadratureModePanel.Name = "quadratureModePanel";
		    this.quadratureModePanel.Size = new System.Drawing.Size(637, 465);
		    this.quadratureModePanel.TabIndex = 0;
		    // 
		    // picToggleDown
		    // 
		    this.picToggleDown.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picToggleDown.BackgroundImage")));
		    this.picToggleDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picToggleDown.Image = ((System.Drawing.Image)(resources.GetObject("picToggleDown.Image")));
		    this.picToggleDown.InitialImage = ((System.Drawing.Image)(resources.GetObject("picToggleDown.InitialImage")));
		    this.picToggleDown.Location = new System.Drawing.Point(37, 318);
		    this.picToggleDown.Name = "picToggleDown";
		    this.picToggleDown.Size = new System.Drawing.Size(19, 19);
		    this.picToggleDown.TabIndex = 65;
		    this.picToggleDown.TabStop = false;
		    this.toolTip1.SetToolTip(this.picToggleDown, "Indicates that a rollunder of the encoder counter has been detected");
		    this.picToggleDown.Visible = false;
		    // 
		    // picToggleUp
		    // 
		    this.picToggleUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picToggleUp.Image = ((System.Drawing.Image)(resources.GetObject("picToggleUp.Image")));
		    this.picToggleUp.InitialImage = ((System.Drawing.Image)(resources.GetObject("picToggleUp.InitialImage")));
		    this.picToggleUp.Location = new System.Drawing.Point(37, 293);
		    this.picToggleUp.Name = "picToggleUp";
		    this.picToggleUp.Size = new System.Drawing.Size(19, 19);
		    this.picToggleUp.TabIndex = 64;
		    this.picToggleUp.TabStop = false;
		    this.toolTip1.SetToolTip(this.picToggleUp, "Indicates that a rollover of the encoder counter has been detected.");
		    this.picToggleUp.Visible = false;
		    // 
		    // picLEDGreen
		    // 
		    this.picLEDGreen.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picLEDGreen.BackgroundImage")));
		    this.picLEDGreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picLEDGreen.Image = ((System.Drawing.Image)(resources.GetObject("picLEDGreen.Image")));
		    this.picLEDGreen.InitialImage = ((System.Drawing.Image)(resources.GetObject("picLEDGreen.InitialImage")));
		    this.picLEDGreen.Location = new System.Drawing.Point(12, 318);
		    this.picLEDGreen.Name = "picLEDGreen";
		    this.picLEDGreen.Size = new System.Drawing.Size(19, 19);
		    this.picLEDGreen.TabIndex = 63;
		    this.picLEDGreen.TabStop = false;
		    this.toolTip1.SetToolTip(this.picLEDGreen, "Indicates that a rollunder of the encoder counter has been detected");
		    this.picLEDGreen.Visible = false;
		    // 
		    // picLEDGrey
		    // 
		    this.picLEDGrey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picLEDGrey.Image = ((System.Drawing.Image)(resources.GetObject("picLEDGrey.Image")));
		    this.picLEDGrey.InitialImage = ((System.Drawing.Image)(resources.GetObject("picLEDGrey.InitialImage")));
		    this.picLEDGrey.Location = new System.Drawing.Point(12, 293);
		    this.picLEDGrey.Name = "picLEDGrey";
		    this.picLEDGrey.Size = new System.Drawing.Size(19, 19);
		    this.picLEDGrey.TabIndex = 62;
		    this.picLEDGrey.TabStop = false;
		    this.toolTip1.SetToolTip(this.picLEDGrey, "Indicates that a rollover of the encoder counter has been detected.");
		    this.picLEDGrey.Visible = false;
		    // 
		    // chkShowMultiturn
		    // 
		    this.chkShowMultiturn.AutoSize = true;
		    this.chkShowMultiturn.Location = new System.Drawing.Point(336, 437);
		    this.chkShowMultiturn.Name = "chkShowMultiturn";
		    this.chkShowMultiturn.Size = new System.Drawing.Size(138, 17);
		    this.chkShowMultiturn.TabIndex = 19;
		    this.chkShowMultiturn.Text = "Show Multi-turn position";
		    this.chkShowMultiturn.UseVisualStyleBackColor = true;
		    this.chkShowMultiturn.CheckedChanged += new System.EventHandler(this.chkShowMultiturn_CheckedChanged);
		    // 
		    // lblCalculatedPosition
		    // 
		    this.lblCalculatedPosition.AutoSize = true;
		    this.lblCalculatedPosition.Location = new System.Drawing.Point(249, 438);
		    this.lblCalculatedPosition.Name = "lblCalculatedPosition";
		    this.lblCalculatedPosition.Size = new System.Drawing.Size(13, 13);
		    this.lblCalculatedPosition.TabIndex = 18;
		    this.lblCalculatedPosition.Text = "0";
		    // 
		    // label66
		    // 
		    this.label66.AutoSize = true;
		    this.label66.Location = new System.Drawing.Point(48, 438);
		    this.label66.Name = "label66";
		    this.label66.Size = new System.Drawing.Size(196, 13);
		    this.label66.TabIndex = 17;
		    this.label66.Text = "Position = (Signed Count modulus  CPR)";
		    // 
		    // groupBox1
		    // 
		    this.groupBox1.Controls.Add(this.chkTriggerOnRollunder);
		    this.groupBox1.Controls.Add(this.chkTriggerOnRollover);
		    this.groupBox1.Controls.Add(this.chkTriggerOnMatch);
		    this.groupBox1.Controls.Add(this.chkTriggerOnIndex);
		    this.groupBox1.Location = new System.Drawing.Point(374, 112);
		    this.groupBox1.Name = "groupBox1";
		    this.groupBox1.Size = new System.Drawing.Size(110, 164);
		    this.groupBox1.TabIndex = 16;
		    this.groupBox1.TabStop = false;
		    this.groupBox1.Text = "Trigger Event On";
		    this.toolTip1.SetToolTip(this.groupBox1, resources.GetString("groupBox1.ToolTip"));
		    // 
		    // chkTriggerOnRollunder
		    // 
		    this.chkTriggerOnRollunder.AutoSize = true;
		    this.chkTriggerOnRollunder.Location = new System.Drawing.Point(9, 43);
		    this.chkTriggerOnRollunder.Name = "chkTriggerOnRollunder";
		    this.chkTriggerOnRollunder.Size = new System.Drawing.Size(71, 17);
		    this.chkTriggerOnRollunder.TabIndex = 9;
		    this.chkTriggerOnRollunder.Text = "Rollunder";
		    this.toolTip1.SetToolTip(this.chkTriggerOnRollunder, resources.GetString("chkTriggerOnRollunder.ToolTip"));
		    this.chkTriggerOnRollunder.UseVisualStyleBackColor = true;
		    this.chkTriggerOnRollunder.CheckedChanged += new System.EventHandler(this.chkTriggerOnRollunder_CheckedChanged);
		    // 
		    // chkTriggerOnRollover
		    // 
		    this.chkTriggerOnRollover.AutoSize = true;
		    this.chkTriggerOnRollover.Location = new System.Drawing.Point(9, 20);
		    this.chkTriggerOnRollover.Name = "chkTriggerOnRollover";
		    this.chkTriggerOnRollover.Size = new System.Drawing.Size(65, 17);
		    this.chkTriggerOnRollover.TabIndex = 8;
		    this.chkTriggerOnRollover.Text = "Rollover";
		    this.toolTip1.SetToolTip(this.chkTriggerOnRollover, resources.GetString("chkTriggerOnRollover.ToolTip"));
		    this.chkTriggerOnRollover.UseVisualStyleBackColor = true;
		    this.chkTriggerOnRollover.CheckedChanged += new System.EventHandler(this.chkTriggerOnRollover_CheckedChanged);
		    // 
		    // chkTriggerOnMatch
		    // 
		    this.chkTriggerOnMatch.AutoSize = true;
		    this.chkTriggerOnMatch.Location = new System.Drawing.Point(9, 66);
		    this.chkTriggerOnMatch.Name = "chkTriggerOnMatch";
		    this.chkTriggerOnMatch.Size = new System.Drawing.Size(56, 17);
		    this.chkTriggerOnMatch.TabIndex = 7;
		    this.chkTriggerOnMatch.Text = "Match";
		    this.toolTip1.SetToolTip(this.chkTriggerOnMatch, "When checked, causes an interrupt to occur when match is detected and Counter Sta" +
		            "tus match detect is cleared.\r\nThe Counter Status is automatically cleared if the" +
		            " Digital I/O Output Trigger is enabled.");
		    this.chkTriggerOnMatch.UseVisualStyleBackColor = true;
		    this.chkTriggerOnMatch.CheckedChanged += new System.EventHandler(this.chkTriggerOnMatch_CheckedChanged);
		    // 
		    // chkTriggerOnIndex
		    // 
		    this.chkTriggerOnIndex.AutoSize = true;
		    this.chkTriggerOnIndex.Location = new System.Drawing.Point(9, 91);
		    this.chkTriggerOnIndex.Name = "chkTriggerOnIndex";
		    this.chkTriggerOnIndex.Size = new System.Drawing.Size(52, 17);
		    this.chkTriggerOnIndex.TabIndex = 6;
		    this.chkTriggerOnIndex.Text = "Index";
		    this.toolTip1.SetToolTip(this.chkTriggerOnIndex, resources.GetString("chkTriggerOnIndex.ToolTip"));
		    this.chkTriggerOnIndex.UseVisualStyleBackColor = true;
		    this.chkTriggerOnIndex.CheckedChanged += new System.EventHandler(this.chkTriggerOnIndex_CheckedChanged);
		    // 
		    // lblRevolutions
		    // 
		    this.lblRevolutions.AutoSize = true;
		    this.lblRevolutions.Location = new System.Drawing.Point(249, 414);
		    this.lblRevolutions.Name = "lblRevolutions";
		    this.lblRevolutions.Size = new System.Drawing.Size(13, 13);
		    this.lblRevolutions.TabIndex = 6;
		    this.lblRevolutions.Text = "0";
		    // 
		    // lblSignedCount
		    // 
		    this.lblSignedCount.AutoSize = true;
		    this.lblSignedCount.Location = new System.Drawing.Point(249, 388);
		    this.lblSignedCount.Name = "lblSignedCount";
		    this.lblSignedCount.Size = new System.Drawing.Size(13, 13);
		    this.lblSignedCount.TabIndex = 6;
		    this.lblSignedCount.Text = "0";
		    // 
		    // lblEncoderCaptureRegister
		    // 
		    this.lblEncoderCaptureRegister.AutoSize = true;
		    this.lblEncoderCaptureRegister.Location = new System.Drawing.Point(249, 362);
		    this.lblEncoderCaptureRegister.Name = "lblEncoderCaptureRegister";
		    this.lblEncoderCaptureRegister.Size = new System.Drawing.Size(13, 13);
		    this.lblEncoderCaptureRegister.TabIndex = 6;
		    this.lblEncoderCaptureRegister.Text = "0";
		    this.toolTip1.SetToolTip(this.lblEncoderCaptureRegister, "Displays the value stored in the Captured Count Register #5.");
		    // 
		    // groupBox3
		    // 
		    this.groupBox3.Controls.Add(this.optCaptureCounter);
		    this.groupBox3.Controls.Add(this.chkIndexSynchronous);
		    this.groupBox3.Controls.Add(this.chkInvertIndex);
		    this.groupBox3.Controls.Add(this.optResetCounter);
		    this.groupBox3.Controls.Add(this.optPresetCounter);
		    this.groupBox3.Controls.Add(this.optDisableIndex);
		    this.groupBox3.Location = new System.Drawing.Point(249, 112);
		    this.groupBox3.Name = "groupBox3";
		    this.groupBox3.Size = new System.Drawing.Size(119, 164);
		    this.groupBox3.TabIndex = 4;
		    this.groupBox3.TabStop = false;
		    this.groupBox3.Text = "Index";
		    this.toolTip1.SetToolTip(this.groupBox3, "The QSB device can be configured to reset the encoder count when an index pulse i" +
		            "s detected or  \r\nset the count value to the preset value  or capture the count v" +
		            "alue to the Output Transfer Register.");
		    // 
		    // optCaptureCounter
		    // 
		    this.optCaptureCounter.AutoSize = true;
		    this.optCaptureCounter.Location = new System.Drawing.Point(6, 88);
		    this.optCaptureCounter.Name = "optCaptureCounter";
		    this.optCaptureCounter.Size = new System.Drawing.Size(104, 17);
		    this.optCaptureCounter.TabIndex = 3;
		    this.optCaptureCounter.Text = "Capture To OTR";
		    this.toolTip1.SetToolTip(this.optCaptureCounter, resources.GetString("optCaptureCounter.ToolTip"));
		    this.optCaptureCounter.UseVisualStyleBackColor = true;
		    this.optCaptureCounter.CheckedChanged += new System.EventHandler(this.optCaptureCounter_CheckedChanged);
		    // 
		    // chkIndexSynchronous
		    // 
		    this.chkIndexSynchronous.AutoSize = true;
		    this.chkIndexSynchronous.Location = new System.Drawing.Point(5, 136);
		    this.chkIndexSynchronous.Name = "chkIndexSynchronous";
		    this.chkIndexSynchronous.Size = new System.Drawing.Size(88, 17);
		    this.chkIndexSynchronous.TabIndex = 5;
		    this.chkIndexSynchronous.Text = "Synchronous";
		    this.toolTip1.SetToolTip(this.chkIndexSynchronous, "Check to constrain index signal to being detected only when A and B signals are b" +
		            "oth low or both high.");
		    this.chkIndexSynchronous.UseVisualStyleBackColor = true;
		    this.chkIndexSynchronous.CheckedChanged += new System.EventHandler(this.chkIndexSynchronous_CheckedChanged);
		    // 
		    // chkInvertIndex
		    // 
		    this.chkInvertIndex.AutoSize = true;
		    this.chkInvertIndex.Location = new System.Drawing.Point(6, 113);
		    this.chkInvertIndex.Name = "chkInvertIndex";
		    this.chkInvertIndex.Size = new System.Drawing.Size(90, 17);
		    this.chkInvertIndex.TabIndex = 5;
		    this.chkInvertIndex.Text = "Invert Polarity";
		    this.toolTip1.SetToolTip(this.chkInvertIndex, "Check to invert the polarity of the index signal.");
		    this.chkInvertIndex.UseVisualStyleBackColor = true;
		    this.chkInvertIndex.CheckedChanged += new System.EventHandler(this.chkInvertIndex_CheckedChanged);
		    // 
		    // optResetCounter
		    // 
		    this.optResetCounter.AutoSize = true;
		    this.optResetCounter.Location = new System.Drawing.Point(6, 65);
		    this.optResetCounter.Name = "optResetCounter";
		    this.optResetCounter.Size = new System.Drawing.Size(93, 17);
		    this.optResetCounter.TabIndex = 2;
		    this.optResetCounter.Text = "Reset Counter";
		    this.toolTip1.SetToolTip(this.optResetCounter, "Select to enable index and cause the counter value is set to zero when an index i" +
		            "s detected.");
		    this.optResetCounter.UseVisualStyleBackColor = true;
		    this.optResetCounter.CheckedChanged += new System.EventHandler(this.optResetCounter_CheckedChanged);
		    // 
		    // optPresetCounter
		    // 
		    this.optPresetCounter.AutoSize = true;
		    this.optPresetCounter.Location = new System.Drawing.Point(6, 42);
		    this.optPresetCounter.Name = "optPresetCounter";
		    this.optPresetCounter.Size = new System.Drawing.Size(95, 17);
		    this.optPresetCounter.TabIndex = 1;
		    this.optPresetCounter.Text = "Preset Counter";
		    this.toolTip1.SetToolTip(this.optPresetCounter, "Select to enable the index and cause the counter value is set to the preset value" +
		            " when an index is detected.");
		    this.optPresetCounter.UseVisualStyleBackColor = true;
		    this.optPresetCounter.CheckedChanged += new System.EventHandler(this.optPresetCounter_CheckedChanged);
		    // 
		    // optDisableIndex
		    // 
		    this.optDisableIndex.AutoSize = true;
		    this.optDisableIndex.Checked = true;
		    this.optDisableIndex.Location = new System.Drawing.Point(6, 19);
		    this.optDisableIndex.Name = "optDisableIndex";
		    this.optDisableIndex.Size = new System.Drawing.Size(66, 17);
		    this.optDisableIndex.TabIndex = 0;
		    this.optDisableIndex.TabStop = true;
		    this.optDisableIndex.Text = "Disabled";
		    this.toolTip1.SetToolTip(this.optDisableIndex, "Select to disable index.");
		    this.optDisableIndex.UseVisualStyleBackColor = true;
		    this.optDisableIndex.CheckedChanged += new System.EventHandler(this.optDisableIndex_CheckedChanged);
		    // 
		    // groupBox11
		    // 
		    this.groupBox11.Controls.Add(this.optPollStatus);
		    this.groupBox11.Controls.Add(this.optStatusUpdateDisabled);
		    this.groupBox11.Controls.Add(this.optStreamStatus);
		    this.groupBox11.Location = new System.Drawing.Point(249, 56);
		    this.groupBox11.Name = "groupBox11";
		    this.groupBox11.Size = new System.Drawing.Size(235, 50);
		    this.groupBox11.TabIndex = 1;
		    this.groupBox11.TabStop = false;
		    this.groupBox11.Text = "Encoder Status Update Method";
		    // 
		    // optPollStatus
		    // 
		    this.optPollStatus.AutoSize = true;
		    this.optPollStatus.Location = new System.Drawing.Point(6, 21);
		    this.optPollStatus.Name = "optPollStatus";
		    this.optPollStatus.Size = new System.Drawing.Size(42, 17);
		    this.optPollStatus.TabIndex = 0;
		    this.optPollStatus.Text = "Poll";
		    this.toolTip1.SetToolTip(this.optPollStatus, "Polls the encoder status register based on the Poll Rate Interval set on the Gene" +
		            "ral tab.");
		    this.optPollStatus.UseVisualStyleBackColor = true;
		    // 
		    // optStatusUpdateDisabled
		    // 
		    this.optStatusUpdateDisabled.AutoSize = true;
		    this.optStatusUpdateDisabled.Location = new System.Drawing.Point(140, 21);
		    this.optStatusUpdateDisabled.Name = "optStatusUpdateDisabled";
		    this.optStatusUpdateDisabled.Size = new System.Drawing.Size(51, 17);
		    this.optStatusUpdateDisabled.TabIndex = 2;
		    this.optStatusUpdateDisabled.Text = "None";
		    this.toolTip1.SetToolTip(this.optStatusUpdateDisabled, "Disables encoder status value screen updates.");
		    this.optStatusUpdateDisabled.UseVisualStyleBackColor = true;
		    this.optStatusUpdateDisabled.CheckedChanged += new System.EventHandler(this.optStatusUpdateDisabled_CheckedChanged);
		    // 
		    // optStreamStatus
		    // 
		    this.optStreamStatus.AutoSize = true;
		    this.optStreamStatus.Checked = true;
		    this.optStreamStatus.Location = new System.Drawing.Point(70, 21);
		    this.optStreamStatus.Name = "optStreamStatus";
		    this.optStreamStatus.Size = new System.Drawing.Size(58, 17);
		    this.optStreamStatus.TabIndex = 1;
		    this.optStreamStatus.TabStop = true;
		    this.optStreamStatus.Text = "Stream";
		    this.toolTip1.SetToolTip(this.optStreamStatus, "The encoder status value is automatically sent from the QSB device based on the t" +
		            "hreshold and interval rate register values.");
		    this.optStreamStatus.UseVisualStyleBackColor = true;
		    this.optStreamStatus.CheckedChanged += new System.EventHandler(this.optStreamStatus_CheckedChanged);
		    // 
		    // btnSaveSettings
		    // 
		    this.btnSaveSettings.AutoSize = true;
		    this.btnSaveSettings.Location = new System.Drawing.Point(499, 343);
		    this.btnSaveSettings.Name = "btnSaveSettings";
		    this.btnSaveSettings.Size = new System.Drawing.Size(124, 23);
		    this.btnSaveSettings.TabIndex = 2;
		    this.btnSaveSettings.Text = "Save Configuration";
		    this.toolTip1.SetToolTip(this.btnSaveSettings, "Save the device\'s configuration to FLASH.  ");
		    this.btnSaveSettings.UseVisualStyleBackColor = true;
		    this.btnSaveSettings.Click += new System.EventHandler(this.btnSaveSettings_Click);
		    // 
		    // groupBox4
		    // 
		    this.groupBox4.Controls.Add(this.optX4Multiplier);
		    this.groupBox4.Controls.Add(this.optX2Multiplier);
		    this.groupBox4.Controls.Add(this.optX1Multiplier);
		    this.groupBox4.Controls.Add(this.optClockAndDirection);
		    this.groupBox4.Location = new System.Drawing.Point(5, 112);
		    this.groupBox4.Name = "groupBox4";
		    this.groupBox4.Size = new System.Drawing.Size(118, 164);
		    this.groupBox4.TabIndex = 2;
		    this.groupBox4.TabStop = false;
		    this.groupBox4.Text = "Quadrature Mode";
		    // 
		    // optX4Multiplier
		    // 
		    this.optX4Multiplier.AutoSize = true;
		    this.optX4Multiplier.Location = new System.Drawing.Point(6, 88);
		    this.optX4Multiplier.Name = "optX4Multiplier";
		    this.optX4Multiplier.Size = new System.Drawing.Size(82, 17);
		    this.optX4Multiplier.TabIndex = 3;
		    this.optX4Multiplier.Text = "X4 Multiplier";
		    this.toolTip1.SetToolTip(this.optX4Multiplier, "Select to set quadrature mode to generate four counts per quadrature cycle.");
		    this.optX4Multiplier.UseVisualStyleBackColor = true;
		    this.optX4Multiplier.CheckedChanged += new System.EventHandler(this.optX4Multiplier_CheckedChanged);
		    // 
		    // optX2Multiplier
		    // 
		    this.optX2Multiplier.AutoSize = true;
		    this.optX2Multiplier.Location = new System.Drawing.Point(6, 65);
		    this.optX2Multiplier.Name = "optX2Multiplier";
		    this.optX2Multiplier.Size = new System.Drawing.Size(82, 17);
		    this.optX2Multiplier.TabIndex = 2;
		    this.optX2Multiplier.Text = "X2 Multiplier";
		    this.toolTip1.SetToolTip(this.optX2Multiplier, "Select to set quadrature mode to generate two counts per quadrature cycle.");
		    this.optX2Multiplier.UseVisualStyleBackColor = true;
		    this.optX2Multiplier.CheckedChanged += new System.EventHandler(this.optX2Multiplier_CheckedChanged);
		    // 
		    // optX1Multiplier
		    // 
		    this.optX1Multiplier.AutoSize = true;
		    this.optX1Multiplier.Location = new System.Drawing.Point(6, 42);
		    this.optX1Multiplier.Name = "optX1Multiplier";
		    this.optX1Multiplier.Size = new System.Drawing.Size(82, 17);
		    this.optX1Multiplier.TabIndex = 1;
		    this.optX1Multiplier.Text = "X1 Multiplier";
		    this.toolTip1.SetToolTip(this.optX1Multiplier, "Select to set quadrature mode to generate one count per quadrature cycle.");
		    this.optX1Multiplier.UseVisualStyleBackColor = true;
		    this.optX1Multiplier.CheckedChanged += new System.EventHandler(this.optX1Multiplier_CheckedChanged);
		    // 
		    // optClockAndDirection
		    // 
		    this.optClockAndDirection.AutoSize = true;
		    this.optClockAndDirection.Checked = true;
		    this.optClockAndDirection.Location = new System.Drawing.Point(6, 19);
		    this.optClockAndDirection.Name = "optClockAndDirection";
		    this.optClockAndDirection.Size = new System.Drawing.Size(106, 17);
		    this.optClockAndDirection.TabIndex = 0;
		    this.optClockAndDirection.TabStop = true;
		    this.optClockAndDirection.Text = "Clock && Direction";
		    this.toolTip1.SetToolTip(this.optClockAndDirection, "Select to generate counts based on clock (step) and direction signals,  Non-quad" +
		            "rature count mode. A = clock, B = direction.");
		    this.optClockAndDirection.UseVisualStyleBackColor = true;
		    this.optClockAndDirection.CheckedChanged += new System.EventHandler(this.optClockAndDirection_CheckedChanged);
		    // 
		    // label47
		    // 
		    this.label47.Location = new System.Drawing.Point(88, 336);
		    this.label47.Name = "label47";
		    this.label47.Size = new System.Drawing.Size(156, 13);
		    this.label47.TabIndex = 13;
		    this.label47.Text = "Enter New Count";
		    this.label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		    // 
		    // label40
		    // 
		    this.label40.AutoSize = true;
		    this.label40.Location = new System.Drawing.Point(162, 362);
		    this.label40.Name = "label40";
		    this.label40.Size = new System.Drawing.Size(81, 13);
		    this.label40.TabIndex = 4;
		    this.label40.Text = "Captured Count";
		    // 
		    // label65
		    // 
		    this.label65.AutoSize = true;
		    this.label65.Location = new System.Drawing.Point(66, 414);
		    this.label65.Name = "label65";
		    this.label65.Size = new System.Drawing.Size(178, 13);
		    this.label65.TabIndex = 4;
		    this.label65.Text = "Revolutions = (Signed Count / CPR)";
		    // 
		    // label41
		    // 
		    this.label41.AutoSize = true;
		    this.label41.Location = new System.Drawing.Point(172, 388);
		    this.label41.Name = "label41";
		    this.label41.Size = new System.Drawing.Size(71, 13);
		    this.label41.TabIndex = 4;
		    this.label41.Text = "Signed Count";
		    // 
		    // groupBox7
		    // 
		    this.groupBox7.Controls.Add(this.label11);
		    this.groupBox7.Controls.Add(this.txtMaxDialValue);
		    this.groupBox7.Controls.Add(this.optSpeed);
		    this.groupBox7.Controls.Add(this.optAngle);
		    this.groupBox7.Controls.Add(this.optCount);
		    this.groupBox7.Location = new System.Drawing.Point(249, 4);
		    this.groupBox7.Name = "groupBox7";
		    this.groupBox7.Size = new System.Drawing.Size(380, 47);
		    this.groupBox7.TabIndex = 0;
		    this.groupBox7.TabStop = false;
		    this.groupBox7.Text = "Dial Gauge";
		    // 
		    // label11
		    // 
		    this.label11.AutoSize = true;
		    this.label11.Location = new System.Drawing.Point(206, 22);
		    this.label11.Name = "label11";
		    this.label11.Size = new System.Drawing.Size(81, 13);
		    this.label11.TabIndex = 3;
		    this.label11.Text = "Maximum Value";
		    // 
		    // txtMaxDialValue
		    // 
		    this.txtMaxDialValue.Location = new System.Drawing.Point(289, 19);
		    this.txtMaxDialValue.Name = "txtMaxDialValue";
		    this.txtMaxDialValue.Size = new System.Drawing.Size(85, 20);
		    this.txtMaxDialValue.TabIndex = 4;
		    this.toolTip1.SetToolTip(this.txtMaxDialValue, "Identifies the maximum value for the dial display.");
		    this.txtMaxDialValue.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtMaxDialValue_KeyDown);
		    this.txtMaxDialValue.Leave += new System.EventHandler(this.txtMaxDialValue_Leave);
		    // 
		    // optSpeed
		    // 
		    this.optSpeed.AutoSize = true;
		    this.optSpeed.Location = new System.Drawing.Point(140, 20);
		    this.optSpeed.Name = "optSpeed";
		    this.optSpeed.Size = new System.Drawing.Size(49, 17);
		    this.optSpeed.TabIndex = 2;
		    this.optSpeed.Text = "RPM";
		    this.toolTip1.SetToolTip(this.optSpeed, "Select RPM to change the dial value displayed to represent revolutions per minute" +
		            ".");
		    this.optSpeed.UseVisualStyleBackColor = true;
		    this.optSpeed.CheckedChanged += new System.EventHandler(this.optSpeed_CheckedChanged);
		    // 
		    // optAngle
		    // 
		    this.optAngle.AutoSize = true;
		    this.optAngle.Location = new System.Drawing.Point(70, 20);
		    this.optAngle.Name = "optAngle";
		    this.optAngle.Size = new System.Drawing.Size(52, 17);
		    this.optAngle.TabIndex = 1;
		    this.optAngle.Text = "Angle";
		    this.toolTip1.SetToolTip(this.optAngle, "Select angle to change the dial value display to represent angle in degrees.\r\n");
		    this.optAngle.UseVisualStyleBackColor = true;
		    this.optAngle.CheckedChanged += new System.EventHandler(this.optAngle_CheckedChanged);
		    // 
		    // optCount
		    // 
		    this.optCount.AutoSize = true;
		    this.optCount.Checked = true;
		    this.optCount.Location = new System.Drawing.Point(8, 20);
		    this.optCount.Name = "optCount";
		    this.optCount.Size = new System.Drawing.Size(53, 17);
		    this.optCount.TabIndex = 0;
		    this.optCount.TabStop = true;
		    this.optCount.Text = "Count";
		    this.toolTip1.SetToolTip(this.optCount, "Select Count to change the dial displayed count to match the encoder counter valu" +
		            "e.");
		    this.optCount.UseVisualStyleBackColor = true;
		    this.optCount.CheckedChanged += new System.EventHandler(this.optCount_CheckedChanged);
		    // 
		    // groupBox13
		    // 
		    this.groupBox13.Controls.Add(this.lblStatusRegister);
		    this.groupBox13.Controls.Add(this.label31);
		    this.groupBox13.Controls.Add(this.label30);
		    this.groupBox13.Controls.Add(this.label28);
		    this.groupBox13.Controls.Add(this.picStatusNegative);
		    this.groupBox13.Controls.Add(this.btnClearEncoderStatus);
		    this.groupBox13.Controls.Add(this.label9);
		    this.groupBox13.Controls.Add(this.picStatusCountUp);
		    this.groupBox13.Controls.Add(this.label29);
		    this.groupBox13.Controls.Add(this.picStatusEnabled);
		    this.groupBox13.Controls.Add(this.picStatusIndex);
		    this.groupBox13.Controls.Add(this.label27);
		    this.groupBox13.Controls.Add(this.label25);
		    this.groupBox13.Controls.Add(this.picStatusMatch);
		    this.groupBox13.Controls.Add(this.label24);
		    this.groupBox13.Controls.Add(this.picStatusRollunder);
		    this.groupBox13.Controls.Add(this.picStatusRollover);
		    this.groupBox13.Location = new System.Drawing.Point(490, 56);
		    this.groupBox13.Name = "groupBox13";
		    this.groupBox13.Size = new System.Drawing.Size(139, 278);
		    this.groupBox13.TabIndex = 5;
		    this.groupBox13.TabStop = false;
		    this.groupBox13.Text = "Counter Status";
		    // 
		    // lblStatusRegister
		    // 
		    this.lblStatusRegister.AutoSize = true;
		    this.lblStatusRegister.Location = new System.Drawing.Point(6, 216);
		    this.lblStatusRegister.Name = "lblStatusRegister";
		    this.lblStatusRegister.Size = new System.Drawing.Size(13, 13);
		    this.lblStatusRegister.TabIndex = 8;
		    this.lblStatusRegister.Text = "0";
		    // 
		    // label31
		    // 
		    this.label31.AutoSize = true;
		    this.label31.Location = new System.Drawing.Point(31, 170);
		    this.label31.Name = "label31";
		    this.label31.Size = new System.Drawing.Size(62, 13);
		    this.label31.TabIndex = 6;
		    this.label31.Text = "Sign Bit Set";
		    this.toolTip1.SetToolTip(this.label31, "Indicates the encoder counter has transitioned from 0 to the size of the counter.");
		    // 
		    // label30
		    // 
		    this.label30.AutoSize = true;
		    this.label30.Location = new System.Drawing.Point(31, 145);
		    this.label30.Name = "label30";
		    this.label30.Size = new System.Drawing.Size(52, 13);
		    this.label30.TabIndex = 5;
		    this.label30.Text = "Count Up";
		    this.toolTip1.SetToolTip(this.label30, "Indicates that the last direction the encoder counter made was counting up.");
		    // 
		    // label28
		    // 
		    this.label28.AutoSize = true;
		    this.label28.Location = new System.Drawing.Point(31, 120);
		    this.label28.Name = "label28";
		    this.label28.Size = new System.Drawing.Size(46, 13);
		    this.label28.TabIndex = 4;
		    this.label28.Text = "Enabled";
		    this.toolTip1.SetToolTip(this.label28, "Indicates that the encoder counter is enabled.");
		    // 
		    // picStatusNegative
		    // 
		    this.picStatusNegative.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picStatusNegative.BackgroundImage")));
		    this.picStatusNegative.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picStatusNegative.Image = ((System.Drawing.Image)(resources.GetObject("picStatusNegative.Image")));
		    this.picStatusNegative.InitialImage = ((System.Drawing.Image)(resources.GetObject("picStatusNegative.InitialImage")));
		    this.picStatusNegative.Location = new System.Drawing.Point(8, 170);
		    this.picStatusNegative.Name = "picStatusNegative";
		    this.picStatusNegative.Size = new System.Drawing.Size(19, 19);
		    this.picStatusNegative.TabIndex = 65;
		    this.picStatusNegative.TabStop = false;
		    this.toolTip1.SetToolTip(this.picStatusNegative, "Indicates the encoder counter has transitioned from 0 to the size of the counter.");
		    // 
		    // btnClearEncoderStatus
		    // 
		    this.btnClearEncoderStatus.AutoSize = true;
		    this.btnClearEncoderStatus.Location = new System.Drawing.Point(9, 246);
		    this.btnClearEncoderStatus.Name = "btnClearEncoderStatus";
		    this.btnClearEncoderStatus.Size = new System.Drawing.Size(86, 23);
		    this.btnClearEncoderStatus.TabIndex = 9;
		    this.btnClearEncoderStatus.Text = "Clear Status";
		    this.toolTip1.SetToolTip(this.btnClearEncoderStatus, "Click here to clear the status register.");
		    this.btnClearEncoderStatus.UseVisualStyleBackColor = true;
		    this.btnClearEncoderStatus.Click += new System.EventHandler(this.btnClearEncoderStatus_Click);
		    // 
		    // label9
		    // 
		    this.label9.AutoSize = true;
		    this.label9.Location = new System.Drawing.Point(6, 199);
		    this.label9.Name = "label9";
		    this.label9.Size = new System.Drawing.Size(63, 13);
		    this.label9.TabIndex = 7;
		    this.label9.Text = "Status (hex)";
		    // 
		    // picStatusCountUp
		    // 
		    this.picStatusCountUp.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picStatusCountUp.BackgroundImage")));
		    this.picStatusCountUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picStatusCountUp.Image = ((System.Drawing.Image)(resources.GetObject("picStatusCountUp.Image")));
		    this.picStatusCountUp.InitialImage = ((System.Drawing.Image)(resources.GetObject("picStatusCountUp.InitialImage")));
		    this.picStatusCountUp.Location = new System.Drawing.Point(8, 145);
		    this.picStatusCountUp.Name = "picStatusCountUp";
		    this.picStatusCountUp.Size = new System.Drawing.Size(19, 19);
		    this.picStatusCountUp.TabIndex = 65;
		    this.picStatusCountUp.TabStop = false;
		    this.toolTip1.SetToolTip(this.picStatusCountUp, "Indicates that the last direction the encoder counter made was counting up.");
		    // 
		    // label29
		    // 
		    this.label29.AutoSize = true;
		    this.label29.Location = new System.Drawing.Point(31, 95);
		    this.label29.Name = "label29";
		    this.label29.Size = new System.Drawing.Size(33, 13);
		    this.label29.TabIndex = 3;
		    this.label29.Text = "Index";
		    this.toolTip1.SetToolTip(this.label29, "Indicates that an index signal has be detected.");
		    // 
		    // picStatusEnabled
		    // 
		    this.picStatusEnabled.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picStatusEnabled.BackgroundImage")));
		    this.picStatusEnabled.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picStatusEnabled.Image = ((System.Drawing.Image)(resources.GetObject("picStatusEnabled.Image")));
		    this.picStatusEnabled.InitialImage = ((System.Drawing.Image)(resources.GetObject("picStatusEnabled.InitialImage")));
		    this.picStatusEnabled.Location = new System.Drawing.Point(8, 120);
		    this.picStatusEnabled.Name = "picStatusEnabled";
		    this.picStatusEnabled.Size = new System.Drawing.Size(19, 19);
		    this.picStatusEnabled.TabIndex = 64;
		    this.picStatusEnabled.TabStop = false;
		    this.toolTip1.SetToolTip(this.picStatusEnabled, "Indicates that the encoder counter is enabled.");
		    // 
		    // picStatusIndex
		    // 
		    this.picStatusIndex.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picStatusIndex.BackgroundImage")));
		    this.picStatusIndex.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picStatusIndex.Image = ((System.Drawing.Image)(resources.GetObject("picStatusIndex.Image")));
		    this.picStatusIndex.InitialImage = ((System.Drawing.Image)(resources.GetObject("picStatusIndex.InitialImage")));
		    this.picStatusIndex.Location = new System.Drawing.Point(8, 95);
		    this.picStatusIndex.Name = "picStatusIndex";
		    this.picStatusIndex.Size = new System.Drawing.Size(19, 19);
		    this.picStatusIndex.TabIndex = 63;
		    this.picStatusIndex.TabStop = false;
		    this.toolTip1.SetToolTip(this.picStatusIndex, "Indicates that an index signal has be detected.");
		    // 
		    // label27
		    // 
		    this.label27.AutoSize = true;
		    this.label27.Location = new System.Drawing.Point(31, 70);
		    this.label27.Name = "label27";
		    this.label27.Size = new System.Drawing.Size(37, 13);
		    this.label27.TabIndex = 2;
		    this.label27.Text = "Match";
		    this.toolTip1.SetToolTip(this.label27, "Indicates that a match of the encoder counter and the match register has occured." +
		            "");
		    // 
		    // label25
		    // 
		    this.label25.AutoSize = true;
		    this.label25.Location = new System.Drawing.Point(31, 44);
		    this.label25.Name = "label25";
		    this.label25.Size = new System.Drawing.Size(52, 13);
		    this.label25.TabIndex = 1;
		    this.label25.Text = "Rollunder";
		    this.toolTip1.SetToolTip(this.label25, "Indicates that a rollunder of the encoder counter has been detected.");
		    // 
		    // picStatusMatch
		    // 
		    this.picStatusMatch.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picStatusMatch.BackgroundImage")));
		    this.picStatusMatch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picStatusMatch.Image = ((System.Drawing.Image)(resources.GetObject("picStatusMatch.Image")));
		    this.picStatusMatch.InitialImage = ((System.Drawing.Image)(resources.GetObject("picStatusMatch.InitialImage")));
		    this.picStatusMatch.Location = new System.Drawing.Point(8, 70);
		    this.picStatusMatch.Name = "picStatusMatch";
		    this.picStatusMatch.Size = new System.Drawing.Size(19, 19);
		    this.picStatusMatch.TabIndex = 61;
		    this.picStatusMatch.TabStop = false;
		    this.toolTip1.SetToolTip(this.picStatusMatch, "Indicates that a match of the encoder counter and the match register has been det" +
		            "ected.");
		    // 
		    // label24
		    // 
		    this.label24.AutoSize = true;
		    this.label24.Location = new System.Drawing.Point(31, 19);
		    this.label24.Name = "label24";
		    this.label24.Size = new System.Drawing.Size(46, 13);
		    this.label24.TabIndex = 0;
		    this.label24.Text = "Rollover";
		    this.toolTip1.SetToolTip(this.label24, "Indicates that a rollover of the encoder counter has been detected.");
		    // 
		    // picStatusRollunder
		    // 
		    this.picStatusRollunder.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("picStatusRollunder.BackgroundImage")));
		    this.picStatusRollunder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picStatusRollunder.Image = ((System.Drawing.Image)(resources.GetObject("picStatusRollunder.Image")));
		    this.picStatusRollunder.InitialImage = ((System.Drawing.Image)(resources.GetObject("picStatusRollunder.InitialImage")));
		    this.picStatusRollunder.Location = new System.Drawing.Point(8, 44);
		    this.picStatusRollunder.Name = "picStatusRollunder";
		    this.picStatusRollunder.Size = new System.Drawing.Size(19, 19);
		    this.picStatusRollunder.TabIndex = 61;
		    this.picStatusRollunder.TabStop = false;
		    this.toolTip1.SetToolTip(this.picStatusRollunder, "Indicates that a rollunder of the encoder counter has been detected");
		    // 
		    // picStatusRollover
		    // 
		    this.picStatusRollover.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		    this.picStatusRollover.Image = ((System.Drawing.Image)(resources.GetObject("picStatusRollover.Image")));
		    this.picStatusRollover.InitialImage = ((System.Drawing.Image)(resources.GetObject("picStatusRollover.InitialImage")));
		    this.picStatusRollover.Location = new System.Drawing.Point(8, 19);
		    this.picStatusRollover.Name = "picStatusRollover";
		    this.picStatusRollover.Size = new System.Drawing.Size(19, 19);
		    this.picStatusRollover.TabIndex = 60;
		    this.picStatusRollover.TabStop = false;
		    this.toolTip1.SetToolTip(this.picStatusRollover, "Indicates that a rollover of the encoder counter has been detected.");
		    // 
		    // lblDTRRegister
		    // 
		    this.lblDTRRegister.Location = new System.Drawing.Point(88, 312);
		    this.lblDTRRegister.Name = "lblDTRRegister";
		    this.lblDTRRegister.Size = new System.Drawing.Size(156, 13);
		    this.lblDTRRegister.TabIndex = 11;
		    this.lblDTRRegister.Text = "Match";
		    this.lblDTRRegister.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		    // 
		    // chkInvertB
		    // 
		    this.chkInvertB.AutoSize = true;
		    this.chkInvertB.Location = new System.Drawing.Point(334, 311);
		    this.chkInvertB.Name = "chkInvertB";
		    this.chkInvertB.Size = new System.Drawing.Size(98, 17);
		    this.chkInvertB.TabIndex = 0;
		    this.chkInvertB.Text = "Invert Direction";
		    this.toolTip1.SetToolTip(this.chkInvertB, "Check to invert or reverse the counting direction.");
		    this.chkInvertB.UseVisualStyleBackColor = true;
		    this.chkInvertB.CheckedChanged += new System.EventHandler(this.chkInvertB_CheckedChanged);
		    // 
		    // chkCounterEnabled
		    // 
		    this.chkCounterEnabled.AutoSize = true;
		    this.chkCounterEnabled.Location = new System.Drawing.Point(334, 288);
		    this.chkCounterEnabled.Name = "chkCounterEnabled";
		    this.chkCounterEnabled.Size = new System.Drawing.Size(99, 17);
		    this.chkCounterEnabled.TabIndex = 15;
		    this.chkCounterEnabled.Text = "Enable Counter";
		    this.toolTip1.SetToolTip(this.chkCounterEnabled, "Check to enable counter or uncheck to disable counter.");
		    this.chkCounterEnabled.UseVisualStyleBackColor = true;
		    this.chkCounterEnabled.CheckedChanged += new System.EventHandler(this.chkCounterEnabled_CheckedChanged);
		    // 
		    // label38
		    // 
		    this.label38.Location = new System.Drawing.Point(87, 288);
		    this.label38.Name = "label38";
		    this.label38.Size = new System.Drawing.Size(156, 13);
		    this.label38.TabIndex = 9;
		    this.label38.Text = "Cycles Per Revolution (CPR)";
		    this.label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		    // 
		    // btnResetCount
		    // 
		    this.btnResetCount.AutoSize = true;
		    this.btnResetCount.Location = new System.Drawing.Point(334, 331);
		    this.btnResetCount.Name = "btnResetCount";
		    this.btnResetCount.Size = new System.Drawing.Size(86, 23);
		    this.btnResetCount.TabIndex = 1;
		    this.btnResetCount.Text = "Zero Count";
		    this.toolTip1.SetToolTip(this.btnResetCount, "Click Zero Counter to set the counter value to 0.");
		    this.btnResetCount.UseVisualStyleBackColor = true;
		    this.btnResetCount.Click += new System.EventHandler(this.btnResetCount_Click);
		    // 
		    // txtPresetMatchRegister
		    // 
		    this.txtPresetMatchRegister.Location = new System.Drawing.Point(249, 309);
		    this.txtPresetMatchRegister.Name = "txtPresetMatchRegister";
		    this.txtPresetMatchRegister.Size = new System.Drawing.Size(72, 20);
		    this.txtPresetMatchRegister.TabIndex = 12;
		    this.toolTip1.SetToolTip(this.txtPresetMatchRegister, "The Match Register value will be compared to the quadrature counter value.  \r\nIf" +
		            " the Trigger Event On Match is enabled and a match is detected, then the Counter" +
		            " Status Match bit will be set.");
		    this.txtPresetMatchRegister.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtRollover_KeyDown);
		    this.txtPresetMatchRegister.Leave += new System.EventHandler(this.txtRollover_Leave);
		    // 
		    // txtCPR
		    // 
		    this.txtCPR.Location = new System.Drawing.Point(249, 285);
		    this.txtCPR.Name = "txtCPR";
		    this.txtCPR.Size = new System.Drawing.Size(72, 20);
		    this.txtCPR.TabIndex = 10;
		    this.toolTip1.SetToolTip(this.txtCPR, "Enter the encoder cycles per revolution for a rotary encoder or the lines per inc" +
		            "h of a linear encoder.");
		    this.txtCPR.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtCPR_KeyDown);
		    this.txtCPR.Leave += new System.EventHandler(this.txtCPR_Leave);
		    // 
		    // groupBox5
		    // 
		    this.groupBox5.Controls.Add(this.optModuloN);
		    this.groupBox5.Controls.Add(this.optNonRecycle);
		    this.groupBox5.Controls.Add(this.optRangeLimit);
		    this.groupBox5.Controls.Add(this.optFreeRunning);
		    this.groupBox5.Location = new System.Drawing.Point(130, 112);
		    this.groupBox5.Name = "groupBox5";
		    this.groupBox5.Size = new System.Drawing.Size(113, 164);
		    this.groupBox5.TabIndex = 3;
		    this.groupBox5.TabStop = false;
		    this.groupBox5.Text = "Counter Mode";
		    this.toolTip1.SetToolTip(this.groupBox5, "Changing the counter mode will automatically set the counter value to zero.");
		    // 
		    // optModuloN
		    // 
		    this.optModuloN.AutoSize = true;
		    this.optModuloN.Location = new System.Drawing.Point(6, 88);
		    this.optModuloN.Name = "optModuloN";
		    this.optModuloN.Size = new System.Drawing.Size(71, 17);
		    this.optModuloN.TabIndex = 3;
		    this.optModuloN.Text = "Modulo-N";
		    this.toolTip1.SetToolTip(this.optModuloN, resources.GetString("optModuloN.ToolTip"));
		    this.optModuloN.UseVisualStyleBackColor = true;
		    this.optModuloN.CheckedChanged += new System.EventHandler(this.optModuloN_CheckedChanged);
		    // 
		    // optNonRecycle
		    // 
		    this.optNonRecycle.AutoSize = true;
		    this.optNonRecycle.Location = new System.Drawing.Point(6, 42);
		    this.optNonRecycle.Name = "optNonRecycle";
		    this.optNonRecycle.Size = new System.Drawing.Size(87, 17);
		    this.optNonRecycle.TabIndex = 1;
		    this.optNonRecycle.Text = "Non-Recycle";
		    this.toolTip1.SetToolTip(this.optNonRecycle, "Select to set counter mode to Single-cycle (counter disabled with carry or borrow" +
		            ", re-enabled with a reset).\r\nChanging the mode will automatically set the counter" +
		            " value to zero.");
		    this.optNonRecycle.UseVisualStyleBackColor = true;
		    this.optNonRecycle.CheckedChanged += new System.EventHandler(this.optNonRecycle_CheckedChanged);
		    // 
		    // optRangeLimit
		    // 
		    this.optRangeLimit.AutoSize = true;
		    this.optRangeLimit.Location = new System.Drawing.Point(6, 65);
		    this.optRangeLimit.Name = "optRangeLimit";
		    this.optRangeLimit.Size = new System.Drawing.Size(81, 17);
		    this.optRangeLimit.TabIndex = 2;
		    this.optRangeLimit.Text = "Range-Limit";
		    this.toolTip1.SetToolTip(this.optRangeLimit, resources.GetString("optRangeLimit.ToolTip"));
		    this.optRangeLimit.UseVisualStyleBackColor = true;
		    this.optRangeLimit.CheckedChanged += new System.EventHandler(this.optRangeLimit_CheckedChanged);
		    // 
		    // optFreeRunning
		    // 
		    this.optFreeRunning.AutoSize = true;
		    this.optFreeRunning.Checked = true;
		    this.optFreeRunning.Location = new System.Drawing.Point(6, 19);
		    this.optFreeRunning.Name = "optFreeRunning";
		    this.optFreeRunning.Size = new System.Drawing.Size(89, 17);
		    this.optFreeRunning.TabIndex = 0;
		    this.optFreeRunning.TabStop = true;
		    this.optFreeRunning.Text = "Free Running";
		    this.toolTip1.SetToolTip(this.optFreeRunning, "Select to set counter mode to Free-running.  The range is from 0 to selected coun" +
		            "ter size.\r\nChanging the mode will automatically set the counter value to zero.");
		    this.optFreeRunning.UseVisualStyleBackColor = true;
		    this.optFreeRunning.CheckedChanged += new System.EventHandler(this.optFreeRunning_CheckedChanged);
		    // 
		    // txtCounter
		    // 
		    this.txtCounter.Location = new System.Drawing.Point(249, 333);
		    this.txtCounter.Name = "txtCounter";
		    this.txtCounter.Size = new System.Drawing.Size(72, 20);
		    this.txtCounter.TabIndex = 14;
		    this.toolTip1.SetToolTip(this.txtCounter, "Enter a new encoder count value and press Enter to update.");
		    this.txtCounter.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtCounter_KeyDown);
		    this.txtCounter.Leave += new System.EventHandler(this.txtCounter_Leave);
		    // 
		    // groupBox10
		    // 
		    this.groupBox10.Controls.Add(this.optPollCounter);
		    this.groupBox10.Controls.Add(this.optCounterUpdateDisabled);
		    this.groupBox10.Controls.Add(this.optStreamCounter);
		    this.groupBox10.Location = new System.Drawing.Point(5, 59);
		    this.groupBox10.Name = "groupBox10";
		    this.groupBox10.Size = new System.Drawing.Size(242, 50);
		    this.groupBox10.TabIndex = 2;
		    this.groupBox10.TabStop = false;
		    this.groupBox10.Text = "Encoder Update Method";
		    // 
		    // optPollCounter
		    // 
		    this.optPollCounter.AutoSize = true;
		    this.optPollCounter.Location = new System.Drawing.Point(6, 21);
		    this.optPollCounter.Name = "optPollCounter";
		    this.optPollCounter.Size = new System.Drawing.Size(42, 17);
		    this.optPollCounter.TabIndex = 0;
		    this.optPollCounter.Text = "Poll";
		    this.toolTip1.SetToolTip(this.optPollCounter, "Polls the counter value based on the Poll Rate Interval set on the Advanced tab.");
		    this.optPollCounter.UseVisualStyleBackColor = true;
		    // 
		    // optCounterUpdateDisabled
		    // 
		    this.optCounterUpdateDisabled.AutoSize = true;
		    this.optCounterUpdateDisabled.Location = new System.Drawing.Point(172, 21);
		    this.optCounterUpdateDisabled.Name = "optCounterUpdateDisabled";
		    this.optCounterUpdateDisabled.Size = new System.Drawing.Size(51, 17);
		    this.optCounterUpdateDisabled.TabIndex = 2;
		    this.optCounterUpdateDisabled.Text = "None";
		    this.toolTip1.SetToolTip(this.optCounterUpdateDisabled, "Disables counter screen updates.  The count dial will not update.");
		    this.optCounterUpdateDisabled.UseVisualStyleBackColor = true;
		    this.optCounterUpdateDisabled.CheckedChanged += new System.EventHandler(this.optCounterUpdateDisabled_CheckedChanged);
		    // 
		    // optStreamCounter
		    // 
		    this.optStreamCounter.AutoSize = true;
		    this.optStreamCounter.Checked = true;
		    this.optStreamCounter.Location = new System.Drawing.Point(92, 21);
		    this.optStreamCounter.Name = "optStreamCounter";
		    this.optStreamCounter.Size = new System.Drawing.Size(58, 17);
		    this.optStreamCounter.TabIndex = 1;
		    this.optStreamCounter.TabStop = true;
		    this.optStreamCounter.Text = "Stream";
		    this.toolTip1.SetToolTip(this.optStreamCounter, "The counter value is automatically sent from the QSB device based on the threshol" +
		            "d and interval rate register values.\r\nSee the Data Logging tab to set the thresh" +
		            "old and interval rate.");
		    this.optStreamCounter.UseVisualStyleBackColor = true;
		    this.optStreamCounter.CheckedChanged += new System.EventHandler(this.optStreamCounter_CheckedChanged);
		    // 
		    // chkDisplayConfigurationTab
		    // 
		    this.chkDisplayConfigurationTab.Checked = true;
		    this.chkDisplayConfigurationTab.CheckState = System.Windows.Forms.CheckState.Checked;
		    this.chkDisplayConfigurationTab.FlatAppearance.BorderSize = 2;
		    this.chkDisplayConfigurationTab.ForeColor = System.Drawing.SystemColors.ControlText;
		    this.chkDisplayConfigurationTab.Location = new System.Drawing.Point(557, 12);
		    this.chkDisplayConfigurationTab.Name = "chkDisplayConfigurationTab";
		    this.chkDisplayConfigurationTab.Size = new System.Drawing.Size(98, 17);
		    this.chkDisplayConfigurationTab.TabIndex = 8;
		    this.chkDisplayConfigurationTab.Text = "Configuration";
		    this.toolTip1.SetToolTip(this.chkDisplayConfigurationTab, "Check to display configuration tab control.");
		    this.chkDisplayConfigurationTab.UseVisualStyleBackColor = true;
		    this.chkDisplayConfigurationTab.CheckedChanged += new System.EventHandler(this.chkDisplayConfigurationTab_CheckedChanged);
		    // 
		    // panelPWMResolution
		    // 
		    this.panelPWMResolution.Controls.Add(this.lblPWMResolution);
		    this.panelPWMResolution.Location = new System.Drawing.Point(6, 115);
		    this.panelPWMResolution.Name = "panelPWMResolution";
		    this.panelPWMResolution.Size = new System.Drawing.Size(171, 24);
		    this.panelPWMResolution.TabIndex = 63;
		    this.panelPWMResolution.Visible = false;
		    // 
		    // lblPWMResolution
		    // 
		    this.lblPWMResolution.AutoSize = true;
		    this.lblPWMResolution.Location = new System.Drawing.Point(3, 6);
		    this.lblPWMResolution.Name = "lblPWMResolution";
		    this.lblPWMResolution.Size = new System.Drawing.Size(126, 13);
		    this.lblPWMResolution.TabIndex = 1;
		    this.lblPWMResolution.Text = "PWM Resolution = 10 Bit";
		    // 
		    // chkDisplayDialGauge
		    // 
		    this.chkDisplayDialGauge.AutoSize = true;
		    this.chkDisplayDialGauge.Checked = true;
		    this.chkDisplayDialGauge.CheckState = System.Windows.Forms.CheckState.Checked;
		    this.chkDisplayDialGauge.FlatAppearance.BorderSize = 2;
		    this.chkDisplayDialGauge.Location = new System.Drawing.Point(459, 12);
		    this.chkDisplayDialGauge.Name = "chkDisplayDialGauge";
		    this.chkDisplayDialGauge.Size = new System.Drawing.Size(44, 17);
		    this.chkDisplayDialGauge.TabIndex = 6;
		    this.chkDisplayDialGauge.Text = "Dial";
		    this.toolTip1.SetToolTip(this.chkDisplayDialGauge, "Check to display dial control.");
		    this.chkDisplayDialGauge.UseVisualStyleBackColor = true;
		    this.chkDisplayDialGauge.CheckedChanged += new System.EventHandler(this.ChkDisplayDialGauge_CheckedChanged);
		    // 
		    // chkLogInCommingMessages
		    // 
		    this.chkLogInCommingMessages.AutoSize = true;
		    this.chkLogInCommingMessages.Location = new System.Drawing.Point(152, 11);
		    this.chkLogInCommingMessages.Name = "chkLogInCommingMessages";
		    this.chkLogInCommingMessages.Size = new System.Drawing.Size(141, 17);
		    this.chkLogInCommingMessages.TabIndex = 1;
		    this.chkLogInCommingMessages.Text = "Log Incoming Messages";
		    this.toolTip1.SetToolTip(this.chkLogInCommingMessages, "Check to log incoming messages from the QSB device.");
		    this.chkLogInCommingMessages.UseVisualStyleBackColor = true;
		    this.chkLogInCommingMessages.CheckedChanged += new System.EventHandler(this.chkLogInCommingMessages_CheckedChanged);
		    // 
		    // chkLogOutgoingMessages
		    // 
		    this.chkLogOutgoingMessages.AutoSize = true;
		    this.chkLogOutgoingMessages.Location = new System.Drawing.Point(5, 11);
		    this.chkLogOutgoingMessages.Name = "chkLogOutgoingMessages";
		    this.chkLogOutgoingMessages.Size = new System.Drawing.Size(141, 17);
		    this.chkLogOutgoingMessages.TabIndex = 0;
		    this.chkLogOutgoingMessages.Text = "Log Outgoing Messages";
		    this.toolTip1.SetToolTip(this.chkLogOutgoingMessages, "Check to log outgoing messages to the QSB device.");
		    this.chkLogOutgoingMessages.UseVisualStyleBackColor = true;
		    this.chkLogOutgoingMessages.CheckedChanged += new System.EventHandler(this.chkLogOutgoingMessages_CheckedChanged);
		    // 
		    // btnSaveActivityLogToFile
		    // 
		    this.btnSaveActivityLogToFile.Location = new System.Drawing.Point(482, 8);
		    this.btnSaveActivityLogToFile.Name = "btnSaveActivityLogToFile";
		    this.btnSaveActivityLogToFile.Size = new System.Drawing.Size(75, 23);
		    this.btnSaveActivityLogToFile.TabIndex = 2;
		    this.btnSaveActivityLogToFile.Text = "Save to file";
		    this.toolTip1.SetToolTip(this.btnSaveActivityLogToFile, "Click to save the activity log entries to a file.");
		    this.btnSaveActivityLogToFile.UseVisualStyleBackColor = true;
		    this.btnSaveActivityLogToFile.Click += new System.EventHandler(this.btnSaveActivityLogToFile_Click);
		    // 
		    // btnClearActivityListView
		    // 
		    this.btnClearActivityListView.Location = new System.Drawing.Point(563, 8);
		    this.btnClearActivityListView.Name = "btnClearActivityListView";
		    this.btnClearActivityListView.Size = new System.Drawing.Size(75, 23);
		    this.btnClearActivityListView.TabIndex = 3;
		    this.btnClearActivityListView.Text = "Clear";
		    this.toolTip1.SetToolTip(this.btnClearActivityListView, "Click to clear the activity log entries.");
		    this.btnClearActivityListView.UseVisualStyleBackColor = true;
        }

    }
}
