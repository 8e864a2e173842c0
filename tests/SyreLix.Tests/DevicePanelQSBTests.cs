/*
 * Checks the QSB panel's conversions and register decoding by setting its private fields and
 * calling its private methods on a panel with no device. Each test sets the needed fields and
 * controls, calls one private method, and reads the result back from controls or fields. The
 * response-format test puts a recording IRegisterManager into mRegister, so a write the panel
 * makes on a check-box change lands in a dictionary that can be inspected.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using SyreLix;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// The QSB panel's own rules, reached through its private members on a panel with no device.
	/// </summary>
	public class DevicePanelQSBTests
	{
		/// <summary>
		/// Keeps the last value written to each register address; reads always return 0, so nothing
		/// the panel reads comes from a device.
		/// </summary>
		class Registers : IRegisterManager
		{
			public readonly Dictionary<byte, uint> Written = new Dictionary<byte, uint>();
			public uint ReadRegister(byte register) { return 0; }
			public void WriteRegister(byte register, uint value) { Written[register] = value; }
		}

		readonly DevicePanelQSB mPanel = new DevicePanelQSB();

		[Fact]
		public void CprAndPresetInvertEachOtherAtEachMultiplier()
		{
			mPanel.Set("mUpdating", 1);
			mPanel.Get<RadioButton>("optX4Multiplier").Checked = true;
			mPanel.Set("mPresetValue", 3999u);
			// With the X4 multiplier, preset 3999 gives CPR (3999 + 1) / 4 = 1000.
			mPanel.Call("UpdateCPR");
			Assert.Equal("1000", mPanel.Get<TextBox>("txtCPR").Text);

			mPanel.Get<RadioButton>("optX2Multiplier").Checked = true;
			// The inverse at X2: CPR 1000 gives preset 1000 × 2 − 1 = 1999.
			mPanel.Call("CalculatePresetFromCPR");
			Assert.Equal(1999u, mPanel.Get<uint>("mPresetValue"));
		}

		[Fact]
		public void AngleViewShowsDegreesAndTakesTheThresholdInDegrees()
		{
			mPanel.Set("mUpdating", 1);
			mPanel.Get<RadioButton>("optAngle").Checked = true;
			mPanel.Set("mPresetValue", 3999u);
			mPanel.Set("mCountRead", 1000u);
			// Preset 3999 means 4000 counts per turn, so count 1000 is a quarter turn, 1000 / 4000
			// × 360 = 90.00 degrees, both on the label and from GetDisplayValue.
			mPanel.Call("UpdateCount");
			Assert.Equal("90.00°", mPanel.Get<Label>("lblCount").Text);
			Assert.Equal("90.00", mPanel.Call("GetDisplayValue"));

			mPanel.Get<NumericUpDown>("nudEncoderCountThreshold").Value = 9;
			// In angle view the threshold is taken in degrees and turned back into counts: 9 / 360
			// × 4000 = 100.
			Assert.Equal(100u, mPanel.Call("GetCountChangeThreshold"));
		}

		[Fact]
		public void CounterModeRegistersDecodeIntoTheControls()
		{
			// X1, range-limit, capture on index, synchronous index.
			mPanel.Call("UpdateCounterModeRegister0Controls", 0x79u);
			Assert.True(mPanel.Get<RadioButton>("optX1Multiplier").Checked);
			Assert.True(mPanel.Get<RadioButton>("optRangeLimit").Checked);
			Assert.True(mPanel.Get<RadioButton>("optCaptureCounter").Checked);
			Assert.True(mPanel.Get<CheckBox>("chkIndexSynchronous").Checked);

			// Counting disabled, trigger on match and rollunder, invert B.
			mPanel.Call("UpdateCounterModeRegister1Controls", 0x1A4u);
			Assert.False(mPanel.Get<CheckBox>("chkCounterEnabled").Checked);
			Assert.True(mPanel.Get<CheckBox>("chkTriggerOnMatch").Checked);
			Assert.True(mPanel.Get<CheckBox>("chkTriggerOnRollunder").Checked);
			Assert.False(mPanel.Get<CheckBox>("chkTriggerOnRollover").Checked);
			Assert.True(mPanel.Get<CheckBox>("chkInvertB").Checked);
		}

		[Fact]
		public void ResponseFormatFlagsFollowTheAdvancedCheckBoxes()
		{
			Registers registers = new Registers();
			mPanel.Set("mRegister", registers);
			// The binary word stream format ticks the line-feed and time-stamp boxes and leaves
			// carriage return clear.
			mPanel.Call("UpdateResponseFormat", (uint)QSB.StreamFormat.BinaryWordStream);
			Assert.True(mPanel.Get<CheckBox>("chkEndOfResponseIncludeLineFeed").Checked);
			Assert.True(mPanel.Get<CheckBox>("chkEndOfResponseIncludeTimeStamp").Checked);
			Assert.False(mPanel.Get<CheckBox>("chkEndOfResponseIncludeCarriageReturn").Checked);

			mPanel.Get<CheckBox>("chkEndOfResponseSpaceDelimited").Checked = true;
			// Ticking the space-delimited box writes the response-format register at once through
			// mRegister.
			Assert.Equal(0x0Du, registers.Written[(byte)QSB.Register.ResponseFormat]);
		}
	}
}
