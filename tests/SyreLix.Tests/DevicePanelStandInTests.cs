using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// The device panels as a host shows them (GetPanel on a form), driven through their own handlers and refresh
	/// timers against the device stand-in. A bus closes after its form, so the panel saves no settings file.
	/// </summary>
	[Collection("CurrentFolder")]
	public class DevicePanelStandInTests
	{
		// Hex bytes typed in the command box go out through the panel's Send; the refresh timer shows both directions.
		static void SendsTypedBytesAndLogsBothDirections(DevicePanel panel, string bytes, string sent, string received)
		{
			using (StandIn.Show(panel))
			{
				panel.Get<CheckBox>("chkLogOutgoing").Checked = true;
				panel.Get<CheckBox>("chkLogIncoming").Checked = true;
				panel.Get<TextBox>("txtOutput").Text = bytes;
				panel.Call("btnSend_Click", null, EventArgs.Empty);
				ListView log = panel.Get<ListView>("lvActivity");
				StandIn.WaitFor(() =>
				{
					string[] rows = log.Items.Cast<ListViewItem>().Select(row => row.SubItems[2].Text).ToArray();
					int at = Array.IndexOf(rows, sent);
					return at >= 0 && at + 1 < rows.Length && rows[at + 1] == received;
				}, "the activity log did not show " + sent + ", then " + received + ": " + string.Join(" | ", log.Items.Cast<ListViewItem>().Select(row => row.SubItems[2].Text)));
			}
		}

		[Fact]
		public void SEIPanelSendsTypedBytesAndLogsTheReply()
		{
			StandIn.On("sei", "COM45", "--step=0 --a2=2", _ =>
			{
				A2 prototype = new A2();
				prototype.ScanSettings.LimitDeviceCount = 1;
				SEIBus bus = (SEIBus)prototype.USDInternalCreateInstance("COM45", prototype.ScanSettings);
				try
				{
					SendsTypedBytesAndLogsBothDirections(bus.GetPanel(), "82 01 83", "Sent 82 01 83", "Received C2 01 C3");
				}
				finally
				{
					bus.Close();
				}
			});
		}

		[Fact]
		public void T7PanelSendsTypedBytesAndLogsTheReply()
		{
			StandIn.On("t7", "COM48", "--t7=3:101:T7-SSI:9.13:9600", _ =>
			{
				T7 bus = (T7)new T7().USDInternalCreateInstance("COM48", new T7().ScanSettings);
				try
				{
					SendsTypedBytesAndLogsBothDirections(bus.GetPanel(), "03 01 02", "Sent: 03 01 02", "Received: 03 01 00 00 00 65 00 00 25 80");
				}
				finally
				{
					bus.Close();
				}
			});
		}

		static void OnQSBPanel(string options, Action<System.Diagnostics.Process, DevicePanel> test)
		{
			// Serial numbers of their own, so no panel settings saved for another QSB apply.
			StandIn.On("qsb", "COM49", "--speed=0 " + options, device =>
			{
				QSB qsb = (QSB)new QSB().USDInternalCreateInstance("COM49", new QSB().ScanSettings);
				DevicePanel panel = qsb.GetPanel();
				using (StandIn.Show(panel))
				{
					try
					{
						test(device, panel);
					}
					finally
					{
						qsb.Close();
					}
				}
			});
		}

		[Fact]
		public void QSBPanelSavesAndLoadsItsPollAndRefreshIntervals()
		{
			OnQSBPanel("--serial=31048", (device, panel) =>
			{
				NumericUpDown poll = panel.Get<NumericUpDown>("nudPollRateInterval"), refresh = panel.Get<NumericUpDown>("nudRefreshDisplayInterval");
				poll.Value = 250;
				refresh.Value = 40;
				panel.Call("SaveSettings");
				poll.Value = 100;
				refresh.Value = 20;
				panel.Call("LoadSettings");
				Assert.Equal(250, poll.Value);
				Assert.Equal(40, refresh.Value);
			});
		}

		[Fact]
		public void QSBMotorTabStartsAMoveOfTheStepsShownAndTheStatusFollows()
		{
			OnQSBPanel("--type=M --serial=31046", (device, panel) =>
			{
				panel.Get<CheckBox>("chkEnableMotorControl").Checked = true;
				panel.Get<NumericUpDown>("nudStepRate").Value = 200;
				panel.Get<NumericUpDown>("nudStepsToMove").Value = 40;
				panel.Call("btnStart_Click", null, EventArgs.Empty);
				Label status = panel.Get<Label>("lblMotorStatus");
				Assert.Equal("0x01", status.Text);
				StandIn.WaitFor(() => status.Text == "0x00", "the motor status did not follow the end of the move");
				Assert.Equal(200u, StandIn.Register(device, 0x0F));
				Assert.Equal(40u, StandIn.Register(device, 0x11));
			});
		}

		[Fact]
		public void QSBDigitalIOTabWritesTheOutputsAndShowsAnInputChange()
		{
			OnQSBPanel("--type=D --serial=31047", (device, panel) =>
			{
				// A checked output toggle clears its bit; toggle 0 starts checked, 1 to 3 unchecked.
				panel.Get<ToggleSwitch>("toggleOutputStateBit1").Checked = true;
				while (StandIn.Next(device) != "outputs = 1100") { }
				// A low input shows the green LED, a high one the grey.
				PictureBox led = panel.Get<PictureBox>("picInputBit2Indicator");
				Image green = panel.Get<PictureBox>("picLEDGreen").Image, grey = panel.Get<PictureBox>("picLEDGrey").Image;
				StandIn.WaitFor(() => led.Image == green, "the input LED did not show the low input");
				device.StandardInput.WriteLine("in 2 1");
				StandIn.WaitFor(() => led.Image == grey, "the input LED did not follow the input");
			});
		}
	}
}
