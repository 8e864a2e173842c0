using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Excel = Microsoft.Office.Interop.Excel;

namespace SyreLix
{
	public partial class DevicePanelQSB : DevicePanel
	{
		private const string LOG_FILE_PROMPT = "<Enter Filename>";

		#region Digital IO
		private void optDigitalIOUpdateDisabled_CheckedChanged(object sender, EventArgs e)
		{
			// Makes the inputs differ from the last ones shown, so the LEDs refresh when updates resume.
			mLastIOValue = FOUR_BYTE_MAX;
		}

		private void optStreamDigitalIOUpdates_CheckedChanged(object sender, EventArgs e)
		{
			if (mUpdating == 0)
			{
				UpdateStreaming();
			}
		}

		private void toggleInterruptPolarity0_CheckedChanged(object sender, EventArgs e)
		{
			WriteIOConfiguration();
		}

		private void toggleInterruptPolarity1_CheckedChanged(object sender, EventArgs e)
		{
			WriteIOConfiguration();
		}

		private void toggleInterruptPolarity2_CheckedChanged(object sender, EventArgs e)
		{
			WriteIOConfiguration();
		}

		private void toggleInterruptPolarity3_CheckedChanged(object sender, EventArgs e)
		{
			WriteIOConfiguration();
		}

		private void chkTriggerOutEnable_CheckedChanged(object sender, EventArgs e)
		{
			WriteIOConfiguration();
		}

		// The IO strip toggles mirror the Digital IO tab's output state toggles, whose handlers write
		// the outputs.
		private void toggleOutputBit0_CheckedChanged(object sender, EventArgs e)
		{
			if (toggleOutputStateBit0.Checked != toggleOutputBit0.Checked)
				toggleOutputStateBit0.Checked = toggleOutputBit0.Checked;
		}

		private void toggleOutputBit1_CheckedChanged(object sender, EventArgs e)
		{
			if (toggleOutputStateBit1.Checked != toggleOutputBit1.Checked)
				toggleOutputStateBit1.Checked = toggleOutputBit1.Checked;
		}

		private void toggleOutputBit2_CheckedChanged(object sender, EventArgs e)
		{
			if (toggleOutputStateBit2.Checked != toggleOutputBit2.Checked)
				toggleOutputStateBit2.Checked = toggleOutputBit2.Checked;
		}

		private void toggleOutputBit3_CheckedChanged(object sender, EventArgs e)
		{
			if (toggleOutputStateBit3.Checked != toggleOutputBit3.Checked)
				toggleOutputStateBit3.Checked = toggleOutputBit3.Checked;
		}
		#endregion

		#region Motor Control
		private void ChkEnableMotorControl_CheckedChanged(object sender, EventArgs e)
		{
			bool enabled = chkEnableMotorControl.Checked;
			nudAcceleration.Enabled = nudStepRate.Enabled = nudStepsToMove.Enabled = nudJogRate.Enabled = trackBarJogSpeed.Enabled = enabled;
			btnSwapSignOnJogRate.Enabled = btnSwapSignOnStepsToMove.Enabled = enabled;
			btnStart.Enabled = btnStop.Enabled = btnPause.Enabled = btnResume.Enabled = btnHalt.Enabled = enabled;
			// Output bits 1 and 2 drive the step and direction pins while the motor is controlled.
			panelUnderMotorControl.Visible = enabled;
			WriteMotor(() => mRegister.WriteRegister((byte)QSB.Register.Command, (uint)(enabled ? CommandMask.Enable : CommandMask.Disable)), "ChkEnableMotorControl_CheckedChanged");
		}

		private void trackBarJogRate_Scroll(object sender, EventArgs e)
		{
			// The slider sets the size of the jog rate; its sign, the direction, stays as the ± button left it.
			nudJogRate.Value = (nudJogRate.Value < 0) ? -trackBarJogSpeed.Value : trackBarJogSpeed.Value;
		}

		private void nudJogRate_ValueChanged(object sender, EventArgs e)
		{
			trackBarJogSpeed.Value = (int)Math.Abs(nudJogRate.Value);
			WriteMotor(() => mMotor.SetJogRate((int)nudJogRate.Value), "nudJogRate_ValueChanged");
		}

		private void nudAcceleration_ValueChanged(object sender, EventArgs e)
		{
			WriteMotor(() => mMotor.SetAcceleration((uint)nudAcceleration.Value), "nudAcceleration_ValueChanged");
		}

		private void nudRunSpeed_ValueChanged(object sender, EventArgs e)
		{
			WriteMotor(() => mMotor.SetStepRate((uint)nudStepRate.Value), "nudRunSpeed_ValueChanged");
		}

		private void nudStepsToMove_ValueChanged(object sender, EventArgs e)
		{
			WriteMotor(() => mMotor.SetStepsToMove((int)nudStepsToMove.Value), "nudStepsToMove_ValueChanged");
		}

		private void btnSwapSignOnJogRate_Click(object sender, EventArgs e)
		{
			nudJogRate.Value = -nudJogRate.Value;
		}

		private void btnSwapStepsToMoveSign_Click(object sender, EventArgs e)
		{
			nudStepsToMove.Value = -nudStepsToMove.Value;
		}

		private void optJog_CheckedChanged(object sender, EventArgs e)
		{
			// Jog shows the jog rate and its slider; Move covers them with the step rate and steps to move.
			panelMove.Visible = !optJog.Checked;
			trackBarJogSpeed.Visible = lblReverse.Visible = lblCenterMark.Visible = lblForward.Visible = optJog.Checked;
		}

		private void optMove_CheckedChanged(object sender, EventArgs e)
		{
			optJog_CheckedChanged(sender, e);
		}

		private void btnStart_Click(object sender, EventArgs e)
		{
			// The fields are sent first, so the motor runs by what they show.
			WriteMotor(() =>
			{
				mMotor.SetAcceleration((uint)nudAcceleration.Value);
				if (optJog.Checked)
				{
					mMotor.SetJogRate((int)nudJogRate.Value);
					mMotor.Jog();
				}
				else
				{
					mMotor.SetStepRate((uint)nudStepRate.Value);
					mMotor.SetStepsToMove((int)nudStepsToMove.Value);
					mMotor.Move();
				}
			}, "btnStart_Click");
		}

		private void btnStop_Click(object sender, EventArgs e)
		{
			WriteMotor(() => mMotor.Stop(), "btnStop_Click");
		}

		private void btnHalt_Click(object sender, EventArgs e)
		{
			WriteMotor(() => mMotor.Halt(), "btnHalt_Click");
		}

		private void btnPause_Click(object sender, EventArgs e)
		{
			WriteMotor(() => mMotor.Pause(), "btnPause_Click");
		}

		private void btnResume_Click(object sender, EventArgs e)
		{
			WriteMotor(() => mMotor.Resume(), "btnResume_Click");
		}

		/// <summary>
		/// Sends a motor setting or command, unless the fields are being filled from the device, then
		/// streams the motor status again, which shows it now and keeps it following the motor.
		/// </summary>
		private void WriteMotor(Action write, string method)
		{
			if ((mMotor != null) && (mUpdating == 0))
			{
				try
				{
					write();
					UpdateMotorStatus(mMotor.GetMotorStatus(true));
				}
				catch (Exception ex)
				{
					LogException(ex, method);
				}
			}
		}

		/// <summary>
		/// Fills the motor fields from the device; values outside a field's range are brought inside it.
		/// </summary>
		private void UpdateMotorControlFields()
		{
			void Show(NumericUpDown field, decimal value) => field.Value = Math.Max(field.Minimum, Math.Min(field.Maximum, value));

			mUpdating++;
			try
			{
				Show(nudAcceleration, mMotor.GetAcceleration());
				Show(nudStepRate, mMotor.GetStepRate());
				Show(nudStepsToMove, mMotor.GetStepsToMove());
				Show(nudJogRate, mMotor.GetJogRate());
			}
			catch (Exception ex)
			{
				LogException(ex, "UpdateMotorControlFields");
			}
			finally
			{
				mUpdating--;
			}
		}

		/// <summary>
		/// The status register's bits are shown as they are.
		/// </summary>
		private void UpdateMotorStatus(MotorStatus status)
		{
			lblMotorStatus.Text = "0x" + ((uint)status).ToString("X2");
		}
		#endregion

		#region Data Logging
		private string LogFileName
		{
			get { return mLogFileName; }
		}

		private bool IsLogAppended
		{
			get { return optAppendToLogFile.Checked; }
		}

		private void txtLogFileName_TextChanged(object sender, EventArgs e)
		{
			mLogFileName = (txtLogFileName.Text == LOG_FILE_PROMPT) ? string.Empty : txtLogFileName.Text.Trim();
			btnStartLogging.Enabled = (mLogFileName.Length > 0);
			btnReadLogFile.Enabled = File.Exists(mLogFileName);
			// The next writer takes the new name.
			FileWriter = null;
		}

		private void txtLogFileName_Enter(object sender, EventArgs e)
		{
			if (txtLogFileName.Text == LOG_FILE_PROMPT)
			{
				txtLogFileName.Text = "";
			}
		}

		private void txtLogFileName_Leave(object sender, EventArgs e)
		{
			if (String.IsNullOrWhiteSpace(txtLogFileName.Text))
			{
				txtLogFileName.Text = LOG_FILE_PROMPT;
			}
		}

		private void btnSetLogFileName_Click(object sender, EventArgs e)
		{
			// Overwrite or append is chosen on the tab, so an existing file is not questioned here.
			using (SaveFileDialog dialog = new SaveFileDialog { Title = SAVE_FILE_DIALOG_TITLE, Filter = LOG_FILE_FILTER, FilterIndex = 3, DefaultExt = LOG_FILE_EXTENSION, OverwritePrompt = false, FileName = LogFileName })
			{
				if (dialog.ShowDialog() == DialogResult.OK)
				{
					txtLogFileName.Text = dialog.FileName;
				}
			}
		}

		// The next writer takes the chosen mode.
		private void optAppendToLogFile_CheckedChanged(object sender, EventArgs e)
		{
			FileWriter = null;
		}

		private void optOverwriteLogFile_CheckedChanged(object sender, EventArgs e)
		{
			FileWriter = null;
		}

		private void nudSamplesToCollect_ValueChanged(object sender, EventArgs e)
		{
			mSamplesToCollect = (uint)nudSamplesToCollect.Value;
			UpdateLogTime();
		}

		private void nudSamplingPeriod_ValueChanged(object sender, EventArgs e)
		{
			UpdateLogTime();
			nudEncoderCountThreshold_ValueChanged(sender, e);
		}

		private void nudEncoderCountThreshold_ValueChanged(object sender, EventArgs e)
		{
			// A streamed count takes a new threshold or sampling period when it is streamed again.
			if ((mEncoder != null) && (mUpdating == 0) && optStreamCounter.Checked)
			{
				try
				{
					StreamEncoderCount();
				}
				catch (Exception ex)
				{
					LogException(ex, "nudEncoderCountThreshold_ValueChanged");
				}
			}
		}

		/// <summary>
		/// The sampling period counts device clock ticks of 1.953125 ms.
		/// </summary>
		private void UpdateLogTime()
		{
			double interval = (double)nudSamplingPeriod.Value * QSB.TIME_STAMP_INTERVAL_MS;
			lblIntervalTimerInfo.Text = "* 1.9 ms = " + interval.ToString("F1") + " ms, " + nudSamplesToCollect.Value + " samples = "
				+ (interval * (double)nudSamplesToCollect.Value / 1000).ToString("F1") + " s";
		}

		private void btnStartLogging_Click(object sender, EventArgs e)
		{
			try
			{
				// Samples arrive as the count is streamed at the sampling period and threshold.
				if (mEncoder != null)
				{
					StreamEncoderCount();
				}
				// A new writer, so the header has the units now shown.
				FileWriter = null;
				mSamplesCollected = 0;
				mLoggedTime = 0;
				mSamplesToCollect = (uint)nudSamplesToCollect.Value;
				lblSamplesCollected.Text = "0";
				btnStartLogging.Enabled = false;
				nudSamplesToCollect.Enabled = false;
				txtLogFileName.Enabled = false;
				btnStopLogging.Enabled = true;
				grpDataLoggingSettings.Enabled = false;
				grpExcelLogging.Enabled = false;
				btnReadLogFile.Enabled = true;
				mLoggingBackgroundWorker.RunWorkerAsync();
				Log("Logging started to file: " + LogFileName);
			}
			catch (Exception ex)
			{
				LogException(ex, "btnStartLogging_Click");
			}
		}

		private void btnStopLogging_Click(object sender, EventArgs e)
		{
			if (mLoggingBackgroundWorker.IsBusy)
			{
				mLoggingBackgroundWorker.CancelAsync();
			}
		}

		/// <summary>
		/// LogData records the samples as they arrive; this waits for them on the worker's thread,
		/// reporting progress, and touches no control.
		/// </summary>
		private void LogInputData()
		{
			while ((mSamplesCollected < mSamplesToCollect) && !mLoggingBackgroundWorker.CancellationPending)
			{
				mLoggingBackgroundWorker.ReportProgress(0);
				Thread.Sleep(LOGGING_REFRESH_INTERVAL);
			}
			mLoggingBackgroundWorker.ReportProgress(100);
		}

		/// <summary>
		/// Writes one record on the listener thread. A status or input change is recorded only when
		/// its capture option is checked; each change flag is used once. The time difference is in
		/// device ticks of 1.953125 ms, 0 for the first record.
		/// </summary>
		private void LogData()
		{
			bool skip = (mEncoderStatusChanged && !chkCaptureEncoderStatusChanges.Checked) || (mDigitalIOChanged && !chkCaptureInputChanges.Checked);
			mEncoderStatusChanged = false;
			mDigitalIOChanged = false;
			if (skip || (mSamplesCollected >= mSamplesToCollect) || mLoggingBackgroundWorker.CancellationPending)
			{
				return;
			}
			mSamplesCollected++;
			mLoggedTimeDifference = (mLoggedTime == 0) ? 0 : (long)mTimeRead - mLoggedTime;
			mLoggedTime = mTimeRead;
			FileWriter.WriteLine(String.Join(",", Device.SerialNumber, mSamplesCollected, GetDisplayValue(), mEncoderStatus, mIOValue & 0xFF, mTimeRead,
				(mLoggedTimeDifference * QSB.TIME_STAMP_INTERVAL_MS).ToString("F3", CultureInfo.InvariantCulture)));
		}

		/// <summary>
		/// Shows the last records of the log file, at most the number asked for; the header names
		/// the value column.
		/// </summary>
		private void btnReadLogFile_Click(object sender, EventArgs e)
		{
			try
			{
				string[] lines;
				// The writer may still hold the file open.
				using (StreamReader reader = new StreamReader(new FileStream(LogFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)))
				{
					lines = reader.ReadToEnd().Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);
				}
				lvDataLog.BeginUpdate();
				try
				{
					lvDataLog.Items.Clear();
					colCount.Text = lines[0].Split(',')[2];
					for (int index = Math.Max(1, lines.Length - (int)nudMaxDataLogEntries.Value); index < lines.Length; index++)
					{
						lvDataLog.Items.Add(new ListViewItem(lines[index].Split(',')));
					}
				}
				finally
				{
					lvDataLog.EndUpdate();
				}
				Log("Read " + lvDataLog.Items.Count + " records from log file: " + LogFileName);
			}
			catch (Exception ex)
			{
				LogException(ex, "btnReadLogFile_Click");
			}
		}

		private void btnClearLogListView_Click(object sender, EventArgs e)
		{
			lvDataLog.Items.Clear();
		}
		#endregion

		#region Excel
		// Streaming can start once a change is chosen to trigger a row, and stop while it runs.
		private void chkStreamEncoderChangeToExcel_CheckedChanged(object sender, EventArgs e)
		{
			chkStreamToExcel.Enabled = chkStreamEncoderChangeToExcel.Checked || chkStreamEncoderStatusChangeToExcel.Checked || chkStreamInputChangeToExcel.Checked || chkStreamToExcel.Checked;
		}

		private void chkStreamEncoderStatusChangeToExcel_CheckedChanged(object sender, EventArgs e)
		{
			chkStreamEncoderChangeToExcel_CheckedChanged(sender, e);
		}

		private void chkStreamInputChangeToExcel_CheckedChanged(object sender, EventArgs e)
		{
			chkStreamEncoderChangeToExcel_CheckedChanged(sender, e);
		}

		/// <summary>
		/// Checking opens a workbook and streams the chosen values so that changes arrive; the
		/// listener then writes rows until the samples are collected. Unchecking offers to save the
		/// sheet as comma-separated text and closes the workbook.
		/// </summary>
		private void chkStreamToExcel_CheckedChanged(object sender, EventArgs e)
		{
			try
			{
				if (chkStreamToExcel.Checked)
				{
					mExcelApp = new Excel.Application { Visible = true };
					mExcelWorkBook = mExcelApp.Workbooks.Add(mMissingValue);
					mExcelWorkSheet = (Excel.Worksheet)mExcelWorkBook.Worksheets[1];
					mSamplesCollected = 0;
					mLastExcelWriteTime = 0;
					mSamplesToCollect = (uint)nudSamplesToCollect.Value;
					mStreamingCancelled = false;
					mStreamingToExcel = true;
					chkStreamToExcel.Text = "Stop Streaming To Excel";
					if (chkStreamEncoderChangeToExcel.Checked && (mEncoder != null))
					{
						StreamEncoderCount();
					}
					if (chkStreamEncoderStatusChangeToExcel.Checked && (mEncoder != null))
					{
						mEncoderStatus = ((QSB)Device).StreamEncoderStatus();
					}
					if (chkStreamInputChangeToExcel.Checked && (mDigitalIO != null))
					{
						mIOValue = ((QSB)Device).StreamIO();
					}
					Log("Streaming to Excel started.");
				}
				else if (mStreamingToExcel)
				{
					mStreamingToExcel = false;
					mStreamingCancelled = true;
					chkStreamToExcel.Text = "Start Streaming To Excel ";
					using (SaveFileDialog dialog = new SaveFileDialog { Filter = EXCEL_FILE_FILTER, DefaultExt = EXCEL_FILE_EXTENSION, FileName = Device + EXCEL_FILE_EXTENSION })
					{
						if (dialog.ShowDialog() == DialogResult.OK)
						{
							mExcelWorkBook.SaveAs(dialog.FileName, mMissingValue, mMissingValue, mMissingValue, mMissingValue, mMissingValue, Excel.XlSaveAsAccessMode.xlNoChange, mMissingValue, mMissingValue, mMissingValue, mMissingValue, mMissingValue);
							Log("Saved streamed data to file: " + dialog.FileName);
						}
					}
					mExcelWorkBook.Close(false, mMissingValue, mMissingValue);
					mExcelApp.Quit();
					mExcelWorkSheet = null;
					mExcelWorkBook = null;
					mExcelApp = null;
				}
			}
			catch (Exception ex)
			{
				LogException(ex, "chkStreamToExcel_CheckedChanged");
			}
		}

		/// <summary>
		/// Writes the block with its first cell at (row, col); runs on the listener thread.
		/// </summary>
		private void StreamDataToExcel(uint row, int col, object[,] data)
		{
			try
			{
				Excel.Worksheet sheet = mExcelWorkSheet;
				Excel.Range range = sheet[sheet.Cells[row, col], sheet.Cells[row + data.GetLength(0) - 1, col + data.GetLength(1) - 1]];
				range.Value2 = data;
			}
			catch (Exception ex)
			{
				LogException(ex, "StreamDataToExcel");
			}
		}
		#endregion

		#region Activity Log
		private void chkLogInCommingMessages_CheckedChanged(object sender, EventArgs e)
		{
			// Subscribing on check and removing on uncheck keeps at most one handler attached.
			if (chkLogInCommingMessages.Checked)
			{
				Device.OnDataReceived += Device_OnMessage;
			}
			else
			{
				Device.OnDataReceived -= Device_OnMessage;
			}
		}

		private void chkLogOutgoingMessages_CheckedChanged(object sender, EventArgs e)
		{
			if (chkLogOutgoingMessages.Checked)
			{
				Device.OnDataSent += Device_OnMessage;
			}
			else
			{
				Device.OnDataSent -= Device_OnMessage;
			}
		}

		/// <summary>
		/// Messages come from the device's and the panel's threads; RefreshTimer_Tick shows them.
		/// Nothing is kept before the panel has loaded.
		/// </summary>
		private void Device_OnMessage(MessageEventArgs args)
		{
			Queue<MessageEventArgs> queue = mLogMessages;
			if (queue != null)
			{
				lock (queue)
				{
					queue.Enqueue(args);
				}
			}
		}

		private void Log(string message)
		{
			Device_OnMessage(new MessageEventArgs(Device, message));
		}

		private void LogException(Exception ex, string method)
		{
			Log("Caught exception in " + method + "(): " + ex.Message);
		}

		private void btnSaveActivityLogToFile_Click(object sender, EventArgs e)
		{
			using (SaveFileDialog dialog = new SaveFileDialog { Title = SAVE_FILE_DIALOG_TITLE, Filter = LOG_FILE_FILTER, FilterIndex = 3, RestoreDirectory = true, FileName = Device + " " + ACTIVITY_LOG + LOG_FILE_EXTENSION })
			{
				if (dialog.ShowDialog() == DialogResult.OK)
				{
					try
					{
						using (StreamWriter writer = new StreamWriter(dialog.FileName))
						{
							writer.WriteLine("Time,Serial No.,Description,Repeat");
							foreach (ListViewItem item in lvActivity.Items)
							{
								writer.WriteLine(item.SubItems[0].Text + "," + item.SubItems[1].Text + "," + item.SubItems[2].Text + "," + item.SubItems[3].Text);
							}
						}
						Log("Saved activity log to file: " + dialog.FileName);
					}
					catch (Exception ex)
					{
						LogException(ex, "btnSaveActivityLogToFile_Click");
					}
				}
			}
		}

		private void btnClearActivityListView_Click(object sender, EventArgs e)
		{
			// Messages still queued appear on the next tick.
			lvActivity.Items.Clear();
		}

		/// <summary>
		/// Moves queued messages into lvActivity. A message whose text matches the last row only
		/// updates that row's time and repeat count; the oldest rows go beyond MAX_ACTIVITY_LOG_ENTRIES.
		/// The status bar shows the last message.
		/// </summary>
		private void ProcessMessageQueue()
		{
			MessageEventArgs[] messages;
			lock (mLogMessages)
			{
				messages = mLogMessages.ToArray();
				mLogMessages.Clear();
			}
			if (messages.Length == 0)
			{
				return;
			}
			ListViewItem item = null;
			lvActivity.BeginUpdate();
			try
			{
				foreach (MessageEventArgs args in messages)
				{
					string time = args.TimeStamp.ToShortDateString() + " " + args.TimeStamp.ToLongTimeString();
					item = (lvActivity.Items.Count > 0) ? lvActivity.Items[lvActivity.Items.Count - 1] : null;
					if ((item != null) && (item.SubItems[COL_DESCRIPTION_INDEX].Text == args.Data))
					{
						item.Text = time;
						item.SubItems[COL_REPEAT_INDEX].Text = (int.Parse(item.SubItems[COL_REPEAT_INDEX].Text) + 1).ToString();
					}
					else
					{
						item = lvActivity.Items.Add(time);
						item.SubItems.Add(args.Device.SerialNumber.ToString());
						item.SubItems.Add(args.Data);
						item.SubItems.Add("0");
					}
					toolStripStatusLabel1.Text = args.Data;
				}
				while (lvActivity.Items.Count > MAX_ACTIVITY_LOG_ENTRIES)
				{
					lvActivity.Items.RemoveAt(0);
				}
				item.EnsureVisible();
			}
			finally
			{
				lvActivity.EndUpdate();
			}
		}
		#endregion

		#region Refresh and polling
		/// <summary>
		/// Shows on the UI thread what the device threads have read: messages, register events, the
		/// count, status and input LEDs and the input buffer. It also ends Excel streaming once the
		/// samples are collected.
		/// </summary>
		private void RefreshTimer_Tick(object sender, EventArgs e)
		{
			try
			{
				ProcessMessageQueue();

				// Register changes that are not display data: the motor status and captured count
				// are shown, the others are logged.
				while (mRegisterChangeEvents.Count > 0)
				{
					RegisterChangeEventArgs args = mRegisterChangeEvents.Dequeue();
					switch ((QSB.Register)args.Register)
					{
						case QSB.Register.MotorStatus:
							UpdateMotorStatus((MotorStatus)args.Value);
							break;
						case QSB.Register.CapturedEncoderCounter:
							lblCapturedCounterValue.Text = lblEncoderCaptureRegister.Text = args.Value.ToString();
							break;
						default:
							Log(args.Source + ": " + (QSB.Register)args.Register + " = " + args.Value);
							break;
					}
				}

				// "None" leaves a view as it is. Speed changes with time even while the count stays.
				if (!optCounterUpdateDisabled.Checked && ((mCountRead != mLastCountRead) || optSpeed.Checked))
				{
					mLastCountRead = mCountRead;
					UpdateCount();
				}

				if (!optStatusUpdateDisabled.Checked && (mEncoderStatus != mLastEncoderStatus))
				{
					mLastEncoderStatus = mEncoderStatus;
					// Status bits 0 to 7; bit 2, power loss, has no light.
					PictureBox[] lights = { picStatusNegative, picStatusCountUp, null, picStatusEnabled, picStatusIndex, picStatusMatch, picStatusRollunder, picStatusRollover };
					for (int bit = 0; bit < lights.Length; bit++)
					{
						if (lights[bit] != null)
						{
							lights[bit].Image = (((mEncoderStatus >> bit) & 1) != 0) ? picLEDGreen.Image : picLEDGrey.Image;
						}
					}
					lblStatusRegister.Text = "0x" + mEncoderStatus.ToString("X2");
				}

				if ((mDigitalIO != null) && !optDigitalIOUpdateDisabled.Checked && (mIOValue != mLastIOValue))
				{
					mLastIOValue = mIOValue;
					// An input is low when its light is on.
					UpdateInputStateBit0((mIOValue & 1) == 0);
					PictureBox[] inputs = { picInputBit1, picInputBit2, picInputBit3 };
					PictureBox[] indicators = { picInputBit1Indicator, picInputBit2Indicator, picInputBit3Indicator };
					for (int bit = 1; bit < 4; bit++)
					{
						inputs[bit - 1].Image = indicators[bit - 1].Image = (((mIOValue >> bit) & 1) == 0) ? picLEDGreen.Image : picLEDGrey.Image;
					}
				}

				QSB qsb = (QSB)Device;
				inputBufferLengthIndicator.Maximum = qsb.InputBufferSize;
				inputBufferLengthIndicator.Value = Math.Min(qsb.InputBufferCount, qsb.InputBufferSize);
				toolStripBufferSize.Text = "(" + qsb.InputBufferCount + ")";

				if (mStreamingToExcel)
				{
					lblSamplesCollected.Text = mSamplesCollected.ToString();
					if (mStreamingCancelled)
					{
						chkStreamToExcel.Checked = false;
					}
				}
			}
			catch (Exception ex)
			{
				LogException(ex, "RefreshTimer_Tick");
			}
		}

		/// <summary>
		/// Reads what is set to Poll, every poll interval, until the device closes. The display
		/// follows on the next refresh tick.
		/// </summary>
		private void PollingThread()
		{
			while (mPollingEnabled)
			{
				try
				{
					if ((mEncoder != null) && optPollCounter.Checked)
					{
						// The reply's register event stores the count after the last one, which is how
						// the next refresh sees it changed.
						mEncoder.GetCount();
					}
					if ((mEncoder != null) && optPollStatus.Checked)
					{
						mEncoderStatus = mRegister.ReadRegister((byte)QSB.CommandRegister.ClearCounterStatus);
					}
					if ((mDigitalIO != null) && optPollDigitalIOState.Checked)
					{
						mIOValue = mDigitalIO.GetInput();
					}
				}
				catch (Exception ex)
				{
					LogException(ex, "PollingThread");
				}
				Thread.Sleep(mPollingInterval);
			}
		}
		#endregion
	}
}
