using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using SyreLix;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace SyreLix.Tests
{
	/// <summary>
	/// The QSB panel's data logging and Excel streaming, reached through its private members on a
	/// panel whose device is not open.
	/// </summary>
	public class DevicePanelQSBLoggingTests
	{
		readonly DevicePanelQSB mPanel = new DevicePanelQSB { Device = new QSB_S("COM99") };

		T Get<T>(string name)
		{
			return (T)typeof(DevicePanelQSB).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(mPanel);
		}

		void Set(string name, object value)
		{
			typeof(DevicePanelQSB).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(mPanel, value);
		}

		void Call(string name, params object[] args)
		{
			typeof(DevicePanelQSB).GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(mPanel, args);
		}

		[Fact]
		public void LogFileTakesTheAskedSamplesAndReadsBackIntoTheList()
		{
			string file = Path.GetTempFileName();
			Get<TextBox>("txtLogFileName").Text = file;
			Set("mDisplayUnits", "Count");
			Set("mSamplesToCollect", 2u);
			Set("mCountRead", 5u);
			Set("mTimeRead", 100u);
			Call("LogData");
			Set("mCountRead", 6u);
			Set("mTimeRead", 612u);
			Call("LogData");
			Call("LogData");
			mPanel.FileWriter.Stop();

			Call("btnReadLogFile_Click", null, null);
			ListView list = Get<ListView>("lvDataLog");
			Assert.Equal("Count", Get<ColumnHeader>("colCount").Text);
			Assert.Equal(2, list.Items.Count);
			Assert.Equal("0,2,6,0,0,612,1000.000", string.Join(",", list.Items[1].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text)));
			File.Delete(file);
		}

		[Fact]
		public void ExcelRowsFollowTheHeaderAndSaveAsCsv()
		{
			string file = Path.GetTempFileName();
			Set("mDisplayUnits", "Count");
			Get<CheckBox>("chkStreamToExcel").Checked = true;
			Set("mEncoderStatus", 10u);
			Set("mCountRead", 7u);
			Call("FormatAndSendData", 100u);
			Set("mCountRead", 8u);
			Call("FormatAndSendData", 612u);

			// SaveAs as the panel calls it; its access-mode type is embedded, so it is reached by reflection.
			MethodInfo saveAs = typeof(Excel.Workbook).GetMethod("SaveAs");
			object[] args = saveAs.GetParameters().Select(p => p.ParameterType.IsEnum ? System.Enum.ToObject(p.ParameterType, 1) : null).ToArray();
			args[0] = file;
			saveAs.Invoke(Get<Excel.Workbook>("mExcelWorkBook"), args);
			Assert.Equal(new[] { "Record,Count,Status,Input,DateTimeStamp,TimeDifference(ms)", "1,7,10,0,100,0", "2,8,10,0,612,1000" }, File.ReadAllLines(file));
			File.Delete(file);
		}
	}
}
