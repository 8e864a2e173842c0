using System.Collections.Generic;
using System.Reflection;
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
		class Registers : IRegisterManager
		{
			public readonly Dictionary<byte, uint> Written = new Dictionary<byte, uint>();
			public uint ReadRegister(byte register) { return 0; }
			public void WriteRegister(byte register, uint value) { Written[register] = value; }
		}

		readonly DevicePanelQSB mPanel = new DevicePanelQSB();

		T Get<T>(string name)
		{
			return (T)typeof(DevicePanelQSB).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(mPanel);
		}

		void Set(string name, object value)
		{
			typeof(DevicePanelQSB).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(mPanel, value);
		}

		object Call(string name, params object[] args)
		{
			return typeof(DevicePanelQSB).GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(mPanel, args);
		}

		[Fact]
		public void CprAndPresetInvertEachOtherAtEachMultiplier()
		{
			Set("mUpdating", 1);
			Get<RadioButton>("optX4Multiplier").Checked = true;
			Set("mPresetValue", 3999u);
			Call("UpdateCPR");
			Assert.Equal("1000", Get<TextBox>("txtCPR").Text);

			Get<RadioButton>("optX2Multiplier").Checked = true;
			Call("CalculatePresetFromCPR");
			Assert.Equal(1999u, Get<uint>("mPresetValue"));
		}

		[Fact]
		public void AngleViewShowsDegreesAndTakesTheThresholdInDegrees()
		{
			Set("mUpdating", 1);
			Get<RadioButton>("optAngle").Checked = true;
			Set("mPresetValue", 3999u);
			Set("mCountRead", 1000u);
			Call("UpdateCount");
			Assert.Equal("90.00°", Get<Label>("lblCount").Text);
			Assert.Equal("90.00", Call("GetDisplayValue"));

			Get<NumericUpDown>("nudEncoderCountThreshold").Value = 9;
			Assert.Equal(100u, Call("GetCountChangeThreshold"));
		}

		[Fact]
		public void CounterModeRegistersDecodeIntoTheControls()
		{
			// X1, range-limit, capture on index, synchronous index.
			Call("UpdateCounterModeRegister0Controls", 0x79u);
			Assert.True(Get<RadioButton>("optX1Multiplier").Checked);
			Assert.True(Get<RadioButton>("optRangeLimit").Checked);
			Assert.True(Get<RadioButton>("optCaptureCounter").Checked);
			Assert.True(Get<CheckBox>("chkIndexSynchronous").Checked);

			// Counting disabled, trigger on match and rollunder, invert B.
			Call("UpdateCounterModeRegister1Controls", 0x1A4u);
			Assert.False(Get<CheckBox>("chkCounterEnabled").Checked);
			Assert.True(Get<CheckBox>("chkTriggerOnMatch").Checked);
			Assert.True(Get<CheckBox>("chkTriggerOnRollunder").Checked);
			Assert.False(Get<CheckBox>("chkTriggerOnRollover").Checked);
			Assert.True(Get<CheckBox>("chkInvertB").Checked);
		}

		[Fact]
		public void ResponseFormatFlagsFollowTheAdvancedCheckBoxes()
		{
			Registers registers = new Registers();
			Set("mRegister", registers);
			Call("UpdateResponseFormat", (uint)QSB.StreamFormat.BinaryWordStream);
			Assert.True(Get<CheckBox>("chkEndOfResponseIncludeLineFeed").Checked);
			Assert.True(Get<CheckBox>("chkEndOfResponseIncludeTimeStamp").Checked);
			Assert.False(Get<CheckBox>("chkEndOfResponseIncludeCarriageReturn").Checked);

			Get<CheckBox>("chkEndOfResponseSpaceDelimited").Checked = true;
			Assert.Equal(0x0Du, registers.Written[(byte)QSB.Register.ResponseFormat]);
		}
	}
}
