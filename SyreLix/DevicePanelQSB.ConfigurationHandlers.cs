/*
 * Handles the QSB device panel's configuration controls. Each WinForms handler turns a radio
 * button, check box or key press into a call on mEncoder, mRegister, mDigitalIO or the QSB Device,
 * then updates gauge captions, labels and enabled states to match. Every state-changing handler
 * shares the mUpdating counter as a reentrancy guard: it acts only when the counter is zero,
 * raises it while it sets other controls, and lowers it in finally, so CheckedChanged events fired
 * by its own programmatic changes return without touching the device. The encoder mode handlers
 * hand off to optCount_CheckedChanged once the counter is back to zero. RefreshIOConfiguration
 * unpacks a digital I/O configuration word into the controls, WriteIOConfiguration packs the
 * controls back into SetIOConfiguration, and the output state toggles are written as an inverted
 * bit mask.
 */
using System;
using System.Drawing;
using System.Diagnostics.Eventing.Reader;
using System.Drawing.Text;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace SyreLix
{
	public partial class DevicePanelQSB : SyreLix.DevicePanel
	{
		#region Event Handlers

		//---------------------------------------------
		private void optAngle_CheckedChanged(object sender, System.EventArgs e)
		{
			// Only the newly checked button does the work. The unchecked partner's event, and any
			// event raised while another handler holds mUpdating, fall through.
			if (optAngle.Checked && (mUpdating == 0))
			{
				try
				{
					// Raised before any control is touched. Setting optModuloN.Checked below fires
					// its handler, which sees a nonzero mUpdating and returns, so the counter mode
					// is written explicitly further down instead.
					mUpdating++;
					SetMaxCount(0);
					aGauge1.BaseArcStart = DevicePanelQSB.BASE_ARC_START_ANGLE_NORMAL;
					aGauge1.BaseArcSweep = DevicePanelQSB.BASE_ARC_SWEEP_ANGLE_NORMAL;
					// CapText is assigned while Cap_Idx is 1, and the index is put back to 0
					// afterwards. Every units handler uses this same sequence, so keep the order
					// when changing a caption.
					aGauge1.Cap_Idx = 1;
					aGauge1.CapText = "Angle";
					lblUnitsLabel.Text = "Angle:";
					mDisplayUnits = "Angle";
					aGauge1.Cap_Idx = 0;
					// Angle mode pins the dial maximum text to 360.00 and disables the box, so it
					// cannot be edited until another units option enables it again.
					txtMaxDialValue.Enabled = false;
					txtMaxDialValue.Text = "360.00";
					lblChangeThreshold.Text = "Angle Change Threshold";
					optModuloN.Checked = true;
					nudSamplingPeriod.Enabled = true;
					// With no encoder, the ModuloN write, the Preset label and the preset refresh
					// are all skipped and only the UI is switched.
					if (mEncoder != null)
					{
						try
						{
							mEncoder.SetCounterMode(CounterMode.ModuloN);
							// ModuloN shows the register as Preset, as optModuloN_CheckedChanged
							// would, because that handler returned early under the guard.
							lblDTRRegister.Text = "Preset";
							toolTip1.SetToolTip(this.txtPresetMatchRegister, PRESET_TEXT);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							Log("Caught exception setting counter mode to ModuloN: " + ex);
						}
					}
					// Re-enables the polling and disabled-update choices that
					// optSpeed_CheckedChanged turns off.
					optPollCounter.Enabled = true;
					optCounterUpdateDisabled.Enabled = true;
					chkStreamEncoderChangeToExcel.Text = "Angle Change";
					// Makes mLastCountRead differ from mCountRead by one, so the two start out
					// unequal. In the polling branch, mCountRead is then replaced by a fresh
					// reading.
					mLastCountRead = mCountRead + 1;
					try
					{
						if (optStreamCounter.Checked)
						{
							// Streaming in angle mode uses a change threshold of 1 and a sampling
							// period of 1 before the stream is restarted.
							nudEncoderCountThreshold.Value = 1;
							nudSamplingPeriod.Value = 1;
							StreamEncoderCount();
						}
						else
						{
							mCountRead = mEncoder.GetCount();
						}
						UpdateCount();
					}
					catch (System.Exception ex)
					{
						if (optStreamCounter.Checked)
							Log("Caught exception in optAngle_CheckedChanged() streaming encoder count: " + ex);
						else
							Log("Caught exception in optAngle_CheckedChanged() getting encoder count: " + ex);
					}
				}
				finally
				{
					mUpdating--;
				}
			}
		}
		private void optCount_CheckedChanged(object sender, System.EventArgs e)
		{
			// Also called directly by the encoder mode handlers after they release mUpdating, so
			// this guard check is what decides whether the count view is rebuilt.
			if (optCount.Checked && (mUpdating == 0))
			{
				try
				{
					mUpdating++;
					aGauge1.BaseArcStart = DevicePanelQSB.BASE_ARC_START_ANGLE_NORMAL;
					aGauge1.BaseArcSweep = DevicePanelQSB.BASE_ARC_SWEEP_ANGLE_NORMAL;
					aGauge1.Cap_Idx = 1;
					aGauge1.CapText = "Count";
					lblUnitsLabel.Text = "Count:";
					mDisplayUnits = "Count";
					aGauge1.Cap_Idx = 0;
					txtMaxDialValue.Enabled = true;
					optPollCounter.Enabled = true;
					optCounterUpdateDisabled.Enabled = true;
					chkStreamEncoderChangeToExcel.Text = "Count Change";
					lblChangeThreshold.Text = "Count Change Threshold";
					nudSamplingPeriod.Enabled = true;
					// In quadrature mode the PresetMatch register is read back into mPresetValue,
					// which a later switch to PWM uses.
					if (optEncoderModeQuadrature.Checked)
					{
						mPresetValue = mRegister.ReadRegister((byte)QSB.Register.PresetMatch);
						SetMaxCount(0);
					}
					// PWM mode sets the dial maximum one above the stored preset; for example,
					// mPresetValue 255 gives SetMaxCount(256). Both tests run independently, and
					// with neither mode checked (analog) the dial maximum is left as it was.
					if (optEncoderModePWM.Checked)
					{
						SetMaxCount(mPresetValue + 1);
					}

					// Any exception from the register read, SetMaxCount or the count step lands in
					// the single outer catch, which picks its log text from optStreamCounter.
					if (optStreamCounter.Checked)
					{
						nudEncoderCountThreshold.Value = 1;
						nudSamplingPeriod.Value = 1;
						StreamEncoderCount();
					}
					else
					{
						mCountRead = mEncoder.GetCount();
					}
					UpdateCount();
				}
				catch (System.Exception ex)
				{
					if (optStreamCounter.Checked)
						Log("Caught exception in optCount_CheckedChanged() streaming encoder count: " + ex);
					else
						Log("Caught exception in optCount_CheckedChanged() getting encoder count: " + ex);
				}
				finally
				{
					mUpdating--;
				}
			}
		}
		//---------------------------------------------
		#endregion //Event Handlers

		#region Event Handlers

		//---------------------------------------------
		private void btnResetCount_Click(object sender, System.EventArgs e)
		{
			// With no encoder the button does nothing. A device failure is logged and not
			// rethrown.
			if (mEncoder != null)
			{
				try
				{
					mEncoder.ResetCount();
				}
				catch (System.Exception ex)
				{
					Log("Caught exception calling ResetCount(): " + ex);
				}
			}
		}
		//---------------------------------------------
		private void optClockAndDirection_CheckedChanged(object sender, System.EventArgs e)
		{
			// The nested checks are the pattern for the quadrature, counter and index option
			// handlers: the encoder is present, this button is now checked (the unchecked partner
			// is ignored), and no other handler is in progress.
			if (mEncoder != null)
			{
				if (optClockAndDirection.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							mEncoder.SetQuadratureMode(QuadratureMode.ClockAndDirection);
							// UpdatePreset follows each quadrature mode change and runs inside the
							// guard, so any guarded handlers it triggers return early.
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetQuadratureMode(" + QuadratureMode.ClockAndDirection.ToString() + "): " + ex);
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optX1Multiplier_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optX1Multiplier.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							mEncoder.SetQuadratureMode(QuadratureMode.X1);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							LogException(ex, "optX1Multiplier_CheckedChanged");
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optX2Multiplier_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optX2Multiplier.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							mEncoder.SetQuadratureMode(QuadratureMode.X2);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							LogException(ex, "optX2Multiplier_CheckedChanged");
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optX4Multiplier_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optX4Multiplier.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							mEncoder.SetQuadratureMode(QuadratureMode.X4);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							LogException(ex, "optX4Multiplier_CheckedChanged");
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optFreeRunning_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optFreeRunning.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							// FreeRunning and NonRecycle relabel the register box as Match with
							// MATCH_TEXT, while RangeLimit and ModuloN use Preset with
							// PRESET_TEXT. The label changes before the device call, so it stays
							// changed if SetCounterMode throws.
							lblDTRRegister.Text = "Match";
							toolTip1.SetToolTip(this.txtPresetMatchRegister, MATCH_TEXT);
							mEncoder.SetCounterMode(CounterMode.FreeRunning);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							LogException(ex, "optFreeRunning_CheckedChanged");
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optRangeLimit_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optRangeLimit.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							lblDTRRegister.Text = "Preset";
							toolTip1.SetToolTip(this.txtPresetMatchRegister, PRESET_TEXT);
							mEncoder.SetCounterMode(CounterMode.RangeLimit);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetCounterMode(RangeLimit): " + ex);
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optNonRecycle_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optNonRecycle.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							lblDTRRegister.Text = "Match";
							toolTip1.SetToolTip(this.txtPresetMatchRegister, MATCH_TEXT);
							mEncoder.SetCounterMode(CounterMode.NonRecycle);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetCounterMode(NonRecycle): " + ex);
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optModuloN_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optModuloN.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							lblDTRRegister.Text = "Preset";
							// Here the label changes before SetCounterMode and the tooltip after
							// it, so an exception from the call leaves the label updated but the
							// tooltip as it was.
							mEncoder.SetCounterMode(CounterMode.ModuloN);
							toolTip1.SetToolTip(this.txtPresetMatchRegister, PRESET_TEXT);
							UpdatePreset();
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetCounterMode(ModuloN): " + ex);
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//---------------------------------------------
		private void optEncoderModeQuadrature_CheckedChanged(object sender, System.EventArgs e)
		{
			if (optEncoderModeQuadrature.Checked && (mUpdating == 0))
			{
				try
				{
					mUpdating++;
					quadratureModePanel.Visible = true;
					panelPWMResolution.Visible = false;
					// Takes the units from whichever units button is checked, falling back to RPM
					// when neither Count nor Angle is.
					mDisplayUnits = optCount.Checked ? "Count" : optAngle.Checked ? "Angle" : "RPM";

					// The mode goes straight to the EncoderMode register through mRegister, not
					// through mEncoder, so this handler does not test mEncoder for null.
					mRegister.WriteRegister((byte)QSB.Register.EncoderMode, (uint)QSB.EncoderMode.Quadrature);
					SetMaxCount(0);
				}
				catch (System.Exception ex)
				{
					Log("Caught exception setting encoder mode to quadrature: " + ex);
				}
				finally
				{
					mUpdating--;
				}
				// Runs after finally has brought mUpdating back to zero, since inside the try its
				// guard would fail. It only does work when optCount is checked, so with Angle or
				// RPM selected the mode switch ends here.
				optCount_CheckedChanged(sender, e);
			}
		}
		//---------------------------------------------
		private void optEncoderModePWM_CheckedChanged(object sender, System.EventArgs e)
		{
			if (optEncoderModePWM.Checked && (mUpdating == 0))
			{
				try
				{
					mUpdating++;
					quadratureModePanel.Visible = false;
					panelPWMResolution.Visible = true;
					mDisplayUnits = "PWM";

					mRegister.WriteRegister((byte)QSB.Register.EncoderMode, (uint)QSB.EncoderMode.PWM);
					// The written mode is read straight back into mEncoderMode.
					mEncoderMode = mRegister.ReadRegister((byte)QSB.Register.EncoderMode);
					SetMaxCount(0);
				}
				catch (System.Exception ex)
				{
					LogException(ex, "optEncoderModePWM_CheckedChanged");
				}
				finally
				{
					mUpdating--;
				}
				// Same hand-off as in the quadrature handler, after the guard is released. If
				// optCount is checked, it sets mDisplayUnits to "Count", replacing the "PWM" set
				// above.
				optCount_CheckedChanged(sender, e);
			}
		}
		//---------------------------------------------
		private void optEncoderModeAnalog_CheckedChanged(object sender, System.EventArgs e)
		{
			if (optEncoderModeAnalog.Checked && (mUpdating == 0))
			{
				try
				{
					mUpdating++;										   
					quadratureModePanel.Visible = false;
					panelPWMResolution.Visible = false;
					// Analog mode reuses the speed arc geometry and shows volts on the gauge, and
					// hides both the quadrature and PWM panels.
					aGauge1.BaseArcStart = DevicePanelQSB.BASE_ARC_START_ANGLE_SPEED;
					aGauge1.BaseArcSweep = DevicePanelQSB.BASE_ARC_SWEEP_ANGLE_SPEED;
					aGauge1.Cap_Idx = 1;
					aGauge1.CapText = "Volts";
					lblUnitsLabel.Text = "Volts:";
					mDisplayUnits = "Volts";
					lblChangeThreshold.Text = "Volts Change Threshold:";
					aGauge1.Cap_Idx = 0;
					// DEFAULT_MAX_DIAL_VOLTAGE is applied only when mMaxCount differs from it, and
					// before the mode register is written. Unlike the other two mode handlers,
					// this one does not pass on to optCount_CheckedChanged.
					if (mMaxCount != DEFAULT_MAX_DIAL_VOLTAGE) SetMaxCount(DEFAULT_MAX_DIAL_VOLTAGE);

					mRegister.WriteRegister((byte)QSB.Register.EncoderMode, (uint)QSB.EncoderMode.Analog);
					SetMaxCount(0);
				}
				catch (System.Exception ex)
				{
					Log("Caught exception writing to register " + QSB.Register.EncoderMode + ": " + ex);
				}
				finally
				{
					mUpdating--;
				}
			}
		}
		//---------------------------------------------
		private void optDisableIndex_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optDisableIndex.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							// Each index radio button maps to one IndexConfiguration value.
							// Unchecking a button does nothing, and the newly checked one makes
							// the write.
							mEncoder.SetIndexConfiguration(IndexConfiguration.Disabled);
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetIndexConfiguration(Disabled) or SetTriggerOnIndex(false): " + ex);
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optPresetCounter_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optPresetCounter.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							mEncoder.SetIndexConfiguration(IndexConfiguration.WritePresetCounter);
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetIndexConfiguration(PresetCounter) or SetTriggerOnIndex(false): " + ex);
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optResetCounter_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optResetCounter.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							mEncoder.SetIndexConfiguration(IndexConfiguration.ResetCounter);
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetIndexConfiguration(ResetCounter) or SetTriggerOnIndex(false): " + ex);
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void optCaptureCounter_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (optCaptureCounter.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							// chkTriggerOnIndex is checked while mUpdating is raised, so a handler
							// on it that tests the counter will not act on this change.
							chkTriggerOnIndex.Checked = true;
							mEncoder.SetIndexConfiguration(IndexConfiguration.CaptureCounter);
							// Device must be a QSB for this cast. The value read from the
							// CapturedEncoder stream register is shown at once, and a failed cast
							// or read is logged below.
							lblCapturedCounterValue.Text = ((QSB)Device).StreamRegister(QSB.StreamableRegister.CapturedEncoder).ToString();
						}
						catch (System.Exception ex)
						{
							Log("Caught exception calling SetIndexConfiguration(CaptureCounter): " + ex);
						}
						finally
						{
							mUpdating--;
						}

					}
				}
			}
		}
		//------------------------------------
		private void chkCounterEnabled_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (mUpdating == 0)
				{
					try
					{
						mUpdating++;
						// There is no Checked test here, unlike the radio handlers, so both
						// checking and unchecking reach the device with the box's current state.
						mEncoder.SetCounterEnable(chkCounterEnabled.Checked);
					}
					catch (System.Exception ex)
					{
						Log("Caught exception calling SetCounterEnable(" + chkCounterEnabled.Checked.ToString() + ") :" + ex);
					}
					finally
					{
						mUpdating--;
					}
				}
			}
		}
		//------------------------------------------------------------------
		private void chkInvertB_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (mUpdating == 0)
				{
					try
					{
						mUpdating++;
						// Invert B is bit 8 of CounterMode1, which SetDirection sets for Forwards.
						mEncoder.SetDirection(chkInvertB.Checked ? EncoderDirection.Forwards : EncoderDirection.Backwards);
					}
					catch (System.Exception ex)
					{
						Log("Caught exception calling SetDirection() :" + ex);
					}
					finally
					{
						mUpdating--;
					}
				}
			}
		}
		//------------------------------------------------------------------
		private void chkInvertIndex_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (mUpdating == 0)
				{
					try
					{
						mUpdating++;
						mEncoder.SetIndexInvert(chkInvertIndex.Checked);
					}
					catch (System.Exception ex)
					{
						Log("Caught exception calling SetIndexInvert() :" + ex);
					}
					finally
					{
						mUpdating--;
					}
				}
			}
		}
		//------------------------------------------------------------------
		private void chkIndexSynchronous_CheckedChanged(object sender, System.EventArgs e)
		{
			if (mEncoder != null)
			{
				if (mUpdating == 0)
				{
					try
					{
						mUpdating++;
						// Passes the box's state as is, so both directions of the change are
						// written.
						mEncoder.SetIndexSynchronous(chkIndexSynchronous.Checked);
					}
					catch (System.Exception ex)
					{
						Log("Caught exception calling SetIndexSynchronous() :" + ex);
					}
					finally
					{
						mUpdating--;
					}
				}
			}
		}								 
		//------------------------------------------------------------------
		private void txtCPR_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			// Enter only acts when the box has text. The CPR text is not parsed here, and
			// UpdatePreset runs without this handler raising mUpdating.
			if ((e.KeyCode == Keys.Enter) && (txtCPR.Text.Length > 0))
			{
				if (mEncoder != null)
				{
					if (mUpdating == 0)
					{
						UpdatePreset();
					}
				}
			}
		}
		//------------------------------------------------------------------
		private void btnClearEncoderStatus_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Any exception from ClearStatus is logged and swallowed, so the button never
				// throws to the form.
				mEncoder.ClearStatus();
			}
			catch (System.Exception ex)
			{
				Log("Caught exception calling ClearStatus() :" + ex);
			}
		}
		//------------------------------------------------------------------
		private void optSpeed_CheckedChanged(object sender, System.EventArgs e)
		{
			// Runs on both check and uncheck and ahead of every guard. The sampling period box is
			// locked while RPM is selected and unlocked otherwise, even with no encoder or while
			// another handler is active.
			nudSamplingPeriod.Enabled = !optSpeed.Checked;
			if (mEncoder != null)
			{
				if (optSpeed.Checked)
				{
					if (mUpdating == 0)
					{
						try
						{
							mUpdating++;
							aGauge1.BaseArcStart = DevicePanelQSB.BASE_ARC_START_ANGLE_SPEED;
							aGauge1.BaseArcSweep = DevicePanelQSB.BASE_ARC_SWEEP_ANGLE_SPEED;
							aGauge1.Cap_Idx = 1;
							aGauge1.CapText = "RPM";
							lblUnitsLabel.Text = "RPM:";
							mDisplayUnits = "RPM";
							aGauge1.Cap_Idx = 0;
							txtMaxDialValue.Enabled = true;
							lblChangeThreshold.Text = "RPM Change Threshold";
							chkStreamEncoderChangeToExcel.Text = "RPM Change";
							if (mMaxCount != DEFAULT_MAX_DIAL_SPEED)
							{
								SetMaxCount(DEFAULT_MAX_DIAL_SPEED);
							}

							if (!optStreamCounter.Checked)
							{
								// Both radio changes fire with mUpdating raised, so
								// optFreeRunning_CheckedChanged returns early. The counter mode is
								// therefore written explicitly below, and the register label and
								// tooltip are not switched to Match here.
								optStreamCounter.Checked = true;
							}
							optFreeRunning.Checked = true;
							mEncoder.SetCounterMode(CounterMode.FreeRunning);
							// RPM streaming uses a count threshold of 0 and
							// DEFAULT_STREAMING_INTERVAL as the sampling period, where angle and
							// count streaming use 1 and 1.
							nudEncoderCountThreshold.Value = 0;
							nudSamplingPeriod.Value = DEFAULT_STREAMING_INTERVAL;
							StreamEncoderCount();
							UpdatePreset();
							// Polling and disabled updates are greyed out so streaming stays on
							// while RPM is shown. optAngle and optCount enable them again.
							optPollCounter.Enabled = false;
							optCounterUpdateDisabled.Enabled = false;
						}
						catch (System.Exception ex)
						{
							LogException(ex, "optSpeed_CheckedChanged");
						}
						finally
						{
							mUpdating--;
						}
					}
				}
			}
		}
		//------------------------------------
		private void txtMaxDialValue_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			uint result;
			// The tests short-circuit in order, so TryParse runs only on Enter with text, an
			// encoder and no active handler. uint.TryParse takes plain non-negative integers:
			// "1000" gives SetMaxCount(1000), while "360.00", "-5" or anything above uint.MaxValue
			// fails and is ignored.
			if (e.KeyCode == Keys.Enter && txtMaxDialValue.Text.Length > 0 && mEncoder != null && mUpdating == 0 && uint.TryParse(txtMaxDialValue.Text, out result))
			{
				SetMaxCount(result);
			}
		}

		//------------------------------------

		private void toggleDirectionBit0_CheckedChanged(object sender, System.EventArgs e)
		{
			// Each direction toggle rewrites the full I/O configuration from all controls.
			// WriteIOConfiguration does its own mUpdating check, so changes made by
			// RefreshIOConfiguration are not written back.
			WriteIOConfiguration();
		}

		private void toggleDirectionBit1_CheckedChanged(object sender, System.EventArgs e)
		{
			WriteIOConfiguration();
		}

		private void toggleDirectionBit2_CheckedChanged(object sender, System.EventArgs e)
		{
			WriteIOConfiguration();
		}

		private void toggleDirectionBit3_CheckedChanged(object sender, System.EventArgs e)
		{
			WriteIOConfiguration();
		}

		private void chkInterruptEnableBit0_CheckedChanged(object sender, EventArgs e)
		{
			// The icon follows the box (image 0 when checked, 1 when unchecked) before the guard
			// inside WriteIOConfiguration, so it also updates when RefreshIOConfiguration sets the
			// box.
			chkInterruptEnableBit0.ImageIndex = chkInterruptEnableBit0.Checked ? 0 : 1;
			WriteIOConfiguration();
		}
		private void chkInterruptEnableBit1_CheckedChanged(object sender, EventArgs e)
		{
			chkInterruptEnableBit1.ImageIndex = chkInterruptEnableBit1.Checked ? 0 : 1;
			WriteIOConfiguration();
		}
		private void chkInterruptEnableBit2_CheckedChanged(object sender, EventArgs e)
		{
			chkInterruptEnableBit2.ImageIndex = chkInterruptEnableBit2.Checked ? 0 : 1;
			WriteIOConfiguration();
		}
		private void chkInterruptEnableBit3_CheckedChanged(object sender, EventArgs e)
		{
			chkInterruptEnableBit3.ImageIndex = chkInterruptEnableBit3.Checked ? 0 : 1;
			WriteIOConfiguration();
		}

		/// <summary>
		/// Unpacks one configuration word. Bits 0 to 3 are interrupt polarity, 4 to 7 interrupt
		/// enable, 8 to 11 direction (set means output, as in WriteIOConfiguration), and bit 12 is
		/// trigger-out enable. With more than one I/O bit and 0x312, polarity 1, interrupt enable 0
		/// and directions 0 and 1 are checked, so inputs 2 and 3 and outputs 0 and 1 show and the
		/// height becomes 113.
		/// </summary>
		private void RefreshIOConfiguration(uint ioConfigValue)
		{
			if (mUpdating == 0)
			{
				// Raised before the controls are set, so their CheckedChanged handlers skip
				// WriteIOConfiguration and this refresh does not write the same value back to the
				// device.
				mUpdating++;
				try
				{
					
					toggleInterruptPolarity0.Checked = (ioConfigValue & 0x00000001) == 0x00000001;
					toggleInterruptPolarity1.Checked = (ioConfigValue & 0x00000002) == 0x00000002;
					toggleInterruptPolarity2.Checked = (ioConfigValue & 0x00000004) == 0x00000004;
					toggleInterruptPolarity3.Checked = (ioConfigValue & 0x00000008) == 0x00000008;

					chkInterruptEnableBit0.Checked = (ioConfigValue & 0x00000010) == 0x00000010;
					chkInterruptEnableBit1.Checked = (ioConfigValue & 0x00000020) == 0x00000020;
					chkInterruptEnableBit2.Checked = (ioConfigValue & 0x00000040) == 0x00000040;
					chkInterruptEnableBit3.Checked = (ioConfigValue & 0x00000080) == 0x00000080;

					toggleDirectionBit0.Checked = (ioConfigValue & 0x00000100) == 0x00000100;
					toggleDirectionBit1.Checked = (ioConfigValue & 0x00000200) == 0x00000200;
					toggleDirectionBit2.Checked = (ioConfigValue & 0x00000400) == 0x00000400;
					toggleDirectionBit3.Checked = (ioConfigValue & 0x00000800) == 0x00000800;

					chkTriggerOutEnable.Checked = (ioConfigValue & 0x00001000) == 0x00001000;

					// With one I/O bit or fewer, only bit 0's input indicator and the Input label
					// are shown, whatever that bit's direction.
					if (mDigitalIO.IOBitCount > 1)
					{
						picInputBit0.Visible = !toggleDirectionBit0.Checked;
						picInputBit1.Visible = !toggleDirectionBit1.Checked;
						picInputBit2.Visible = !toggleDirectionBit2.Checked;
						picInputBit3.Visible = !toggleDirectionBit3.Checked;
						lblInput.Visible = picInputBit3.Visible || picInputBit2.Visible || picInputBit1.Visible || picInputBit0.Visible;
					}
					else
					{
						picInputBit0.Visible = true;
						picInputBit1.Visible = false;
						picInputBit2.Visible = false;
						picInputBit3.Visible = false;
						lblInput.Visible = true;
					}

					toggleOutputBit0.Visible = toggleDirectionBit0.Checked;
					toggleOutputBit1.Visible = toggleDirectionBit1.Checked;
					toggleOutputBit2.Visible = toggleDirectionBit2.Checked;
					toggleOutputBit3.Visible = toggleDirectionBit3.Checked;
					lblOutput.Visible = toggleOutputBit3.Visible || toggleOutputBit2.Visible || toggleOutputBit1.Visible || toggleOutputBit0.Visible;

					// The panel is 113 high with both groups, 50 with inputs only and 68 with
					// outputs only. With neither group visible, the height is left unchanged.
					if (lblInput.Visible && lblOutput.Visible)
					{
						panelIOStatus.Height = 113;
					}
					else
					{
						if (lblInput.Visible)
							panelIOStatus.Height = 50;
						if (lblOutput.Visible)
							panelIOStatus.Height = 68;

					}
				}
				catch (System.Exception ex)
				{
					LogException(ex, "RefreshIOConfiguration");
				}
				finally
				{
					mUpdating--;
				}
			}
		}

		private void WriteIOConfiguration()
		{
			if (mUpdating == 0)
			{
				mUpdating++;
				try
				{
					// Each array has four entries, and index n comes from the bit-n controls. A
					// checked direction toggle means Output and a checked polarity toggle means
					// RisingEdge, the same sense RefreshIOConfiguration reads.
					QSB.IODirection[] directions = new QSB.IODirection[4];
					bool[] interruptEnables = new bool[4];
					QSB.InterruptPolarity[] interruptPolarities = new QSB.InterruptPolarity[4];

					directions[0] = toggleDirectionBit0.Checked ? QSB.IODirection.Output : QSB.IODirection.Input;
					directions[1] = toggleDirectionBit1.Checked ? QSB.IODirection.Output : QSB.IODirection.Input;
					directions[2] = toggleDirectionBit2.Checked ? QSB.IODirection.Output : QSB.IODirection.Input;
					directions[3] = toggleDirectionBit3.Checked ? QSB.IODirection.Output : QSB.IODirection.Input;

					interruptEnables[0] = chkInterruptEnableBit0.Checked;
					interruptEnables[1] = chkInterruptEnableBit1.Checked;
					interruptEnables[2] = chkInterruptEnableBit2.Checked;
					interruptEnables[3] = chkInterruptEnableBit3.Checked;

					interruptPolarities[0] = (toggleInterruptPolarity0.Checked) ? QSB.InterruptPolarity.RisingEdge : QSB.InterruptPolarity.FallingEdge;
					interruptPolarities[1] = (toggleInterruptPolarity1.Checked) ? QSB.InterruptPolarity.RisingEdge : QSB.InterruptPolarity.FallingEdge;
					interruptPolarities[2] = (toggleInterruptPolarity2.Checked) ? QSB.InterruptPolarity.RisingEdge : QSB.InterruptPolarity.FallingEdge;
					interruptPolarities[3] = (toggleInterruptPolarity3.Checked) ? QSB.InterruptPolarity.RisingEdge : QSB.InterruptPolarity.FallingEdge;

					((QSB)Device).SetIOConfiguration(directions, interruptEnables, interruptPolarities, chkTriggerOutEnable.Checked);
					// After a successful write, all output toggles are cleared. mUpdating is still
					// raised, so the toggleOutputStateBit handlers do not call UpdateOutputState.
					// If SetIOConfiguration throws, the toggles keep their states.
					toggleOutputBit0.Checked = false;
					toggleOutputStateBit0.Checked = false;
					toggleOutputBit1.Checked = false;
					toggleOutputStateBit1.Checked = false;
					toggleOutputBit2.Checked = false;
					toggleOutputStateBit2.Checked = false;
					toggleOutputBit3.Checked = false;
					toggleOutputStateBit3.Checked = false;
				}
				catch (System.Exception ex)
				{
					Log("Caught exception calling SetIOConfiguration() : " + ex);
				}
				finally
				{
					mUpdating--;
				}
			}

		}

		//------------------------------------
		private void toggleOutputStateBit0_CheckedChanged(object sender, System.EventArgs e)
		{
			// The display toggle is synced before the guard, so it follows the state toggle even
			// when WriteIOConfiguration makes the change. It is assigned only on a mismatch.
			if (toggleOutputBit0.Checked != toggleOutputStateBit0.Checked)
				toggleOutputBit0.Checked = toggleOutputStateBit0.Checked;
			if (mUpdating == 0)
			{
				mUpdating++;
				try
				{
					// All four output bits are written together from the current toggles, not just
					// this one.
					UpdateOutputState();
				}
				catch (System.Exception ex)
				{
					Log("Caught exception calling toggleOutputStateBit0_CheckedChanged() : " + ex);
				}
				finally
				{
					mUpdating--;
				}
			}
		}
		//------------------------------------
		private void toggleOutputStateBit1_CheckedChanged(object sender, System.EventArgs e)
		{
			if (toggleOutputBit1.Checked != toggleOutputStateBit1.Checked)
				toggleOutputBit1.Checked = toggleOutputStateBit1.Checked;
			if (mUpdating == 0)
			{
				mUpdating++;
				try
				{
					UpdateOutputState();
				}
				catch (System.Exception ex)
				{
					Log("Caught exception calling toggleOutputStateBit1_CheckedChanged() : " + ex);
				}
				finally
				{
					mUpdating--;
				}
			}
		}
		//------------------------------------
		private void toggleOutputStateBit2_CheckedChanged(object sender, System.EventArgs e)
		{
			if (toggleOutputBit2.Checked != toggleOutputStateBit2.Checked)
				toggleOutputBit2.Checked = toggleOutputStateBit2.Checked;
			if (mUpdating == 0)
			{
				mUpdating++;
				try
				{
					UpdateOutputState();
				}
				catch (System.Exception ex)
				{
					Log("Caught exception calling toggleOutputStateBit2_CheckedChanged() : " + ex);
				}
				finally
				{
					mUpdating--;
				}
			}
		}
		//------------------------------------
		private void toggleOutputStateBit3_CheckedChanged(object sender, System.EventArgs e)
		{
			if (toggleOutputBit3.Checked != toggleOutputStateBit3.Checked)
				toggleOutputBit3.Checked = toggleOutputStateBit3.Checked;
			if (mUpdating == 0)
			{
				mUpdating++;
				try
				{
					UpdateOutputState();
				}
				catch (System.Exception ex)
				{
					Log("Caught exception calling toggleOutputStateBit3_CheckedChanged() : " + ex);
				}
				finally
				{
					mUpdating--;
				}
			}
		}

		/// <summary>
		/// Builds the output mask with inverted sense: a checked state toggle clears its bit and an
		/// unchecked one sets it. With bits 0 and 2 checked and 1 and 3 not, value is 2 | 8 = 0x0A;
		/// all checked gives 0, none checked gives 0x0F. It has no mUpdating check of its own, so
		/// callers provide it.
		/// </summary>
		private void UpdateOutputState()
		{
			try
			{
				uint value = (uint)(toggleOutputStateBit0.Checked ? 0 : 1);
				value |= (uint)(toggleOutputStateBit1.Checked ? 0 : 2);
				value |= (uint)(toggleOutputStateBit2.Checked ? 0 : 4);
				value |= (uint)(toggleOutputStateBit3.Checked ? 0 : 8);
				mDigitalIO.SetOutput(value);
			}
			catch (System.Exception ex)
			{
				LogException(ex, "UpdateOutputState");
			}
		}

		/// <summary>
		/// When low is true, both bit 0 indicators turn green; otherwise they turn grey. When bit 0
		/// is configured as an output, toggleOutputBit0 is also set to low, and that assignment is
		/// not guarded by mUpdating.
		/// </summary>
		private void UpdateInputStateBit0(bool low)
		{
			if (low)
			{
				picInputBit0.Image = picLEDGreen.Image;
				picInputBit0Indicator.Image = picLEDGreen.Image;
			}
			else
			{
				picInputBit0.Image = picLEDGrey.Image;
				picInputBit0Indicator.Image = picLEDGrey.Image;
			}
			if (toggleDirectionBit0.Checked)
			{
				toggleOutputBit0.Checked = low;
			}

		}

		#endregion //Event Handlers




	}
}
