using System;
using System.Drawing;
using System.Windows.Forms;

namespace SyreLix
{
	public partial class DevicePanelQSB : DevicePanel
	{
		#region Encoder tab
		private void txtCPR_Leave(object sender, EventArgs e)
		{
			if ((txtCPR.Text.Length > 0) && (mEncoder != null) && (mUpdating == 0))
			{
				UpdatePreset();
			}
		}

		private void txtCounter_KeyDown(object sender, KeyEventArgs e)
		{
			if ((e.KeyCode == Keys.Enter) && (mEncoder != null) && uint.TryParse(txtCounter.Text, out uint count))
			{
				try
				{
					mEncoder.SetCount(count);
				}
				catch (Exception ex)
				{
					LogException(ex, "txtCounter_KeyDown");
				}
			}
		}

		private void txtCounter_Leave(object sender, EventArgs e)
		{
			// Only Enter sets the count; the count moves on, so a value left behind is cleared.
			txtCounter.Text = "";
		}

		private void txtRollover_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Enter)
			{
				txtRollover_Leave(sender, e);
			}
		}

		private void txtRollover_Leave(object sender, EventArgs e)
		{
			if ((mEncoder != null) && (mUpdating == 0) && uint.TryParse(txtPresetMatchRegister.Text, out uint value) && (value != mPresetValue))
			{
				try
				{
					// Preset and match are one register.
					mEncoder.SetPreset(value);
					mPresetValue = value;
					UpdateCPR();
					SetMaxCount(0);
				}
				catch (Exception ex)
				{
					LogException(ex, "txtRollover_Leave");
				}
			}
		}

		private void txtMaxDialValue_Leave(object sender, EventArgs e)
		{
			if ((mEncoder != null) && (mUpdating == 0) && uint.TryParse(txtMaxDialValue.Text, out uint result))
			{
				SetMaxCount(result);
			}
		}

		private void chkShowMultiturn_CheckedChanged(object sender, EventArgs e)
		{
			// Captions 3 and 4 hold the revolutions and the signed count while multi-turn is shown.
			aGauge1.Cap_Idx = 3;
			aGauge1.CapText = "";
			aGauge1.Cap_Idx = 4;
			aGauge1.CapText = "";
			aGauge1.Cap_Idx = 0;
			SetMaxCount(0);
			UpdateCount();
		}

		private void chkTriggerOnRollunder_CheckedChanged(object sender, EventArgs e)
		{
			SetTrigger(() => mEncoder.SetTriggerOnRollunder(chkTriggerOnRollunder.Checked));
		}

		private void chkTriggerOnRollover_CheckedChanged(object sender, EventArgs e)
		{
			SetTrigger(() => mEncoder.SetTriggerOnRollover(chkTriggerOnRollover.Checked));
		}

		private void chkTriggerOnMatch_CheckedChanged(object sender, EventArgs e)
		{
			SetTrigger(() => mEncoder.SetTriggerOnMatch(chkTriggerOnMatch.Checked));
		}

		private void chkTriggerOnIndex_CheckedChanged(object sender, EventArgs e)
		{
			SetTrigger(() => mEncoder.SetTriggerOnIndex(chkTriggerOnIndex.Checked));
		}

		private void SetTrigger(Action write)
		{
			if ((mEncoder != null) && (mUpdating == 0))
			{
				try
				{
					mUpdating++;
					write();
				}
				catch (Exception ex)
				{
					LogException(ex, "SetTrigger");
				}
				finally
				{
					mUpdating--;
				}
			}
		}

		private void optStatusUpdateDisabled_CheckedChanged(object sender, EventArgs e)
		{
			// When updates resume, the last status shown is made to differ so the LEDs refresh.
			if (!optStatusUpdateDisabled.Checked)
			{
				mLastEncoderStatus = ~mEncoderStatus;
			}
		}

		private void optStreamStatus_CheckedChanged(object sender, EventArgs e)
		{
			if (mUpdating == 0)
			{
				UpdateStreaming();
			}
		}

		private void optCounterUpdateDisabled_CheckedChanged(object sender, EventArgs e)
		{
			if (!optCounterUpdateDisabled.Checked)
			{
				mLastCountRead = mCountRead + 1;
			}
		}

		private void optStreamCounter_CheckedChanged(object sender, EventArgs e)
		{
			if (mUpdating == 0)
			{
				UpdateStreaming();
			}
		}

		/// <summary>
		/// The device stops all streams at once, so the streams still selected are asked for again.
		/// </summary>
		private void UpdateStreaming()
		{
			if (mRegister == null)
			{
				return;
			}
			try
			{
				((QSB)Device).CancelStreaming();
				if (optStreamCounter.Checked)
				{
					StreamEncoderCount();
				}
				if (optStreamStatus.Checked)
				{
					mEncoderStatus = ((QSB)Device).StreamEncoderStatus();
				}
				if ((mDigitalIO != null) && optStreamDigitalIOUpdates.Checked)
				{
					mIOValue = ((QSB)Device).StreamIO();
				}
			}
			catch (Exception ex)
			{
				LogException(ex, "UpdateStreaming");
			}
		}

		private void btnSaveSettings_Click(object sender, EventArgs e)
		{
			try
			{
				((QSB)Device).ExecuteCommand(QSB.Command.SaveConfiguration);
				Log("Device configuration saved to FLASH.");
			}
			catch (Exception ex)
			{
				LogException(ex, "btnSaveSettings_Click");
			}
		}
		#endregion

		#region Preset and display values
		/// <summary>
		/// Writes the preset that gives the CPR typed in at the selected quadrature multiplier.
		/// </summary>
		private void UpdatePreset()
		{
			if (uint.TryParse(txtCPR.Text, out uint cpr) && (cpr > 0))
			{
				try
				{
					mCPR = cpr;
					CalculatePresetFromCPR();
					mEncoder.SetPreset(mPresetValue);
					txtPresetMatchRegister.Text = mPresetValue.ToString();
					SetMaxCount(0);
				}
				catch (Exception ex)
				{
					LogException(ex, "UpdatePreset");
				}
			}
		}

		/// <summary>
		/// The inverse of UpdateCPR: a CPR of 1000 gives a preset of 999, 1999 or 3999 at X1, X2 or X4.
		/// </summary>
		private void CalculatePresetFromCPR()
		{
			uint multiplier = optX4Multiplier.Checked ? 4u : optX2Multiplier.Checked ? 2u : 1u;
			mPresetValue = (mCPR * multiplier) - 1;
		}

		/// <summary>
		/// The change threshold is entered in the displayed units; the device counts in encoder
		/// counts, so degrees and volts are converted.
		/// </summary>
		private uint GetCountChangeThreshold()
		{
			double threshold = (double)nudEncoderCountThreshold.Value;
			if (optAngle.Checked)
			{
				threshold = threshold * (mPresetValue + 1) / 360;
			}
			else if (optEncoderModeAnalog.Checked)
			{
				threshold = threshold * MAX_TEN_BIT_VALUE / DEFAULT_MAX_DIAL_VOLTAGE;
			}
			mCountChangeThreshold = (uint)Math.Round(threshold);
			return mCountChangeThreshold;
		}

		/// <summary>
		/// The current value in mDisplayUnits, as UpdateCount shows it.
		/// </summary>
		private string GetDisplayValue()
		{
			if (optAngle.Checked)
			{
				return ((float)(mCountRead) / (mPresetValue + 1) * 360).ToString("F2");
			}
			if (optSpeed.Checked)
			{
				return mSpeed.ToString("F1");
			}
			if (optEncoderModeAnalog.Checked)
			{
				return ((float)(mCountRead / 1023.0 * 5)).ToString("F2");
			}
			return mCountRead.ToString();
		}
		#endregion

		#region Advanced tab
		private void chkEndOfResponseIncludeLineFeed_CheckedChanged(object sender, EventArgs e)
		{
			WriteResponseFormat();
		}

		private void chkEndOfResponseIncludeCarriageReturn_CheckedChanged(object sender, EventArgs e)
		{
			WriteResponseFormat();
		}

		private void chkEndOfResponseIncludeTimeStamp_CheckedChanged(object sender, EventArgs e)
		{
			WriteResponseFormat();
		}

		private void chkEndOfResponseSpaceDelimited_CheckedChanged(object sender, EventArgs e)
		{
			WriteResponseFormat();
		}

		private void WriteResponseFormat()
		{
			if ((mUpdating == 0) && (mRegister != null))
			{
				UpdateResponseFormat((chkEndOfResponseIncludeLineFeed.Checked ? (uint)QSB.ResponseFormatFlags.lineFeed : 0)
					| (chkEndOfResponseIncludeCarriageReturn.Checked ? (uint)QSB.ResponseFormatFlags.carriageReturn : 0)
					| (chkEndOfResponseIncludeTimeStamp.Checked ? (uint)QSB.ResponseFormatFlags.timeStamp : 0)
					| (chkEndOfResponseSpaceDelimited.Checked ? (uint)QSB.ResponseFormatFlags.spaceBetweenFields : 0));
			}
		}

		/// <summary>
		/// Writes the ResponseFormat register and shows its flags in the Advanced tab.
		/// </summary>
		private void UpdateResponseFormat(uint responseFormat)
		{
			try
			{
				mRegister.WriteRegister((byte)QSB.Register.ResponseFormat, responseFormat);
				mResponseFormat = responseFormat;
				mUpdating++;
				try
				{
					chkEndOfResponseIncludeLineFeed.Checked = (responseFormat & (uint)QSB.ResponseFormatFlags.lineFeed) != 0;
					chkEndOfResponseIncludeCarriageReturn.Checked = (responseFormat & (uint)QSB.ResponseFormatFlags.carriageReturn) != 0;
					chkEndOfResponseIncludeTimeStamp.Checked = (responseFormat & (uint)QSB.ResponseFormatFlags.timeStamp) != 0;
					chkEndOfResponseSpaceDelimited.Checked = (responseFormat & (uint)QSB.ResponseFormatFlags.spaceBetweenFields) != 0;
				}
				finally
				{
					mUpdating--;
				}
			}
			catch (Exception ex)
			{
				LogException(ex, "UpdateResponseFormat");
			}
		}

		private void nudPollRateInterval_ValueChanged(object sender, EventArgs e)
		{
			mPollingInterval = (int)nudPollRateInterval.Value;
		}

		private void nudRefreshDisplayInterval_ValueChanged(object sender, EventArgs e)
		{
			RefreshTimer.Interval = (int)nudRefreshDisplayInterval.Value;
		}

		private void nudInputBufferSize_ValueChanged(object sender, EventArgs e)
		{
			((QSB)Device).InputBufferSize = (int)nudInputBufferSize.Value;
			inputBufferLengthIndicator.Maximum = (int)nudInputBufferSize.Value;
		}

		private void cbBaudRateCode_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				// The list holds baud rates, not BaudRateCode indexes.
				((QSB)Device).SetBaudRateCode(SerialPortGuard.GetBaudRateCode(Int32.Parse(cbBaudRateCode.Text)));
				Log("Baud rate set to " + cbBaudRateCode.Text);
			}
			catch (Exception ex)
			{
				LogException(ex, "cbBaudRateCode_SelectedIndexChanged");
			}
		}

		private void btnCloseDevice_Click(object sender, EventArgs e)
		{
			try
			{
				Device.Close();
			}
			catch (Exception ex)
			{
				LogException(ex, "btnCloseDevice_Click");
			}
		}
		#endregion

		#region Panel
		private void chkDisplayConfigurationTab_CheckedChanged(object sender, EventArgs e)
		{
			tabConfiguration.Visible = chkDisplayConfigurationTab.Checked;
		}

		private void ChkDisplayDialGauge_CheckedChanged(object sender, EventArgs e)
		{
			aGauge1.Visible = chkDisplayDialGauge.Checked;
		}

		private void ChkDisplayIO_CheckedChanged(object sender, EventArgs e)
		{
			panelIOStatus.Visible = chkDisplayIO.Checked && (mDigitalIO != null);
		}

		private void txtDescription_TextChanged(object sender, EventArgs e)
		{
			OnDescriptionChanged();
		}

		private void txtDescription_Enter(object sender, EventArgs e)
		{
			if (txtDescription.Text == DevicePanelSettings.DEFAULT_DESCRIPTION)
			{
				txtDescription.Text = "";
			}
		}

		private void txtDescription_Leave(object sender, EventArgs e)
		{
			if (String.IsNullOrWhiteSpace(txtDescription.Text))
			{
				txtDescription.Text = DevicePanelSettings.DEFAULT_DESCRIPTION;
			}
		}

		private void statusStrip1_DoubleClick(object sender, EventArgs e)
		{
			// The status line shows the last activity message; the log holds them all.
			chkDisplayConfigurationTab.Checked = true;
			tabConfiguration.SelectedTab = tabActivityLog;
		}

		private void flowLayoutPanel1_Resize(object sender, EventArgs e)
		{
			// The panel sizes itself to its contents, which leaves out the anchored flow panel, so
			// the flow panel plus the status strip docked below it is kept as the least height.
			MinimumSize = new Size(0, flowLayoutPanel1.Bottom + statusStrip1.Height);
		}

		protected override void ScaleControl(SizeF factor, BoundsSpecified specified)
		{
			// Mono scales no MaximumSize (.NET does), so the flow panel kept its designed limit and cut
			// off the tabs scaled for Mono's larger font.
			if (Type.GetType("Mono.Runtime") != null)
				flowLayoutPanel1.MaximumSize = Size.Round(new SizeF(flowLayoutPanel1.MaximumSize.Width * factor.Width, flowLayoutPanel1.MaximumSize.Height * factor.Height));
			base.ScaleControl(factor, specified);
		}

		private void DevicePanelQSB_Resize(object sender, EventArgs e)
		{
			// The panel can change size in the middle of a layout, after the status strip was docked,
			// so the strip is put back at the bottom.
			statusStrip1.Top = Height - statusStrip1.Height;
		}
		#endregion
	}
}
