/*
 * Drives the QSB panel's logging and Excel streaming by setting its private fields and calling its
 * private methods through the StandIn Get, Set and Call helpers. The panel's device is a QSB_S on
 * a port that is never opened. The first test writes samples to a temporary file with LogData,
 * stops the panel's FileWriter, and reads the file back into the list view. The second feeds two
 * readings through FormatAndSendData with Excel streaming checked, then saves the workbook to
 * compare its rows as text.
 */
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
		/// <summary>
		/// xUnit builds a new instance of the class for each test, so every test starts from a
		/// fresh panel and the fields it sets reach no other test.
		/// </summary>
		readonly DevicePanelQSB mPanel = new DevicePanelQSB { Device = new QSB_S("COM99") };

		[Fact]
		public void LogFileTakesTheAskedSamplesAndReadsBackIntoTheList()
		{
			string file = Path.GetTempFileName();
			mPanel.Get<TextBox>("txtLogFileName").Text = file;
			mPanel.Set("mDisplayUnits", "Count");
			// Two samples are asked for, but LogData is called three times below, and only two
			// rows are expected back, so the third call must add nothing.
			mPanel.Set("mSamplesToCollect", 2u);
			mPanel.Set("mCountRead", 5u);
			mPanel.Set("mTimeRead", 100u);
			mPanel.Call("LogData");
			mPanel.Set("mCountRead", 6u);
			mPanel.Set("mTimeRead", 612u);
			mPanel.Call("LogData");
			mPanel.Call("LogData");
			// Stop comes before the read-back so that what LogData wrote is in the file when
			// btnReadLogFile_Click reads it.
			mPanel.FileWriter.Stop();

			mPanel.Call("btnReadLogFile_Click", null, null);
			ListView list = mPanel.Get<ListView>("lvDataLog");
			Assert.Equal("Count", mPanel.Get<ColumnHeader>("colCount").Text);
			Assert.Equal(2, list.Items.Count);
			// The second row is compared whole: record number 2, count 6 and time stamp 612 come
			// from the fields set before the second LogData call.
			Assert.Equal("0,2,6,0,0,612,1000.000", string.Join(",", list.Items[1].SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text)));
			File.Delete(file);
		}

		[Fact]
		public void ExcelRowsFollowTheHeaderAndSaveAsCsv()
		{
			string file = Path.GetTempFileName();
			mPanel.Set("mDisplayUnits", "Count");
			mPanel.Get<CheckBox>("chkStreamToExcel").Checked = true;
			mPanel.Set("mEncoderStatus", 10u);
			mPanel.Set("mCountRead", 7u);
			// The time stamp is passed as the argument; count and status come from the fields set
			// just above.
			mPanel.Call("FormatAndSendData", 100u);
			mPanel.Set("mCountRead", 8u);
			mPanel.Call("FormatAndSendData", 612u);

			// SaveAs as the panel calls it; its access-mode type is embedded, so it is reached by reflection.
			MethodInfo saveAs = typeof(Excel.Workbook).GetMethod("SaveAs");
			// Every enum parameter gets the value 1 and every other parameter null, so the file
			// name put in slot 0 is the only real argument.
			object[] args = saveAs.GetParameters().Select(p => p.ParameterType.IsEnum ? System.Enum.ToObject(p.ParameterType, 1) : null).ToArray();
			args[0] = file;
			saveAs.Invoke(mPanel.Get<Excel.Workbook>("mExcelWorkBook"), args);
			// Expected: the header, then one row per call with record numbers from 1, status 10 in
			// both rows, input 0, and a time difference of 0 on the first row.
			Assert.Equal(new[] { "Record,Count,Status,Input,DateTimeStamp,TimeDifference(ms)", "1,7,10,0,100,0", "2,8,10,0,612,1000" }, File.ReadAllLines(file));
			File.Delete(file);
		}
	}
}
