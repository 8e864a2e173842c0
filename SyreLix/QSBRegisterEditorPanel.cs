using System;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace SyreLix
{
	/// <summary>
	/// Lists the QSB registers with their values in hex. An edited value is written to the device
	/// and read back; while RefreshTimerEnabled is set all values are read again every second.
	/// </summary>
	public class QSBRegisterEditorPanel : UserControl
	{
		private readonly DataGridView mGrid = new DataGridView();
		private readonly Timer mRefreshTimer = new Timer() { Interval = 1000 };

		public QSBRegisterEditorPanel()
		{
			mGrid.Dock = DockStyle.Fill;
			mGrid.AllowUserToAddRows = false;
			mGrid.AllowUserToDeleteRows = false;
			mGrid.RowHeadersVisible = false;
			mGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
			mGrid.Columns.Add("Register", "Register");
			mGrid.Columns.Add("Address", "Address");
			mGrid.Columns.Add("Value", "Value (hex)");
			mGrid.Columns[0].ReadOnly = true;
			mGrid.Columns[1].ReadOnly = true;
			// Fields come in declaration order, so each address is listed once under its first name.
			foreach (FieldInfo field in typeof(QSB.Register).GetFields(BindingFlags.Public | BindingFlags.Static))
			{
				byte address = (byte)(int)field.GetValue(null);
				if (address < (byte)QSB.Register.EnumCount && address == mGrid.Rows.Count)
				{
					mGrid.Rows.Add(field.Name, address.ToString("X2"), "");
				}
			}
			mGrid.CellEndEdit += Grid_CellEndEdit;
			mRefreshTimer.Tick += (sender, e) => ReadAllRegisters();
			Controls.Add(mGrid);
		}

		public IDevice Device { get; set; }

		public bool RefreshTimerEnabled
		{
			get { return mRefreshTimer.Enabled; }
			set { mRefreshTimer.Enabled = value; }
		}

		public void ReadAllRegisters()
		{
			for (int row = 0; row < mGrid.Rows.Count; row++)
			{
				// The row being edited keeps the user's text.
				if (!mGrid.IsCurrentCellInEditMode || mGrid.CurrentCell.RowIndex != row)
				{
					ReadRegister(row);
				}
			}
		}

		private void ReadRegister(int row)
		{
			IRegisterManager registers = Device as IRegisterManager;
			if (registers != null)
			{
				try
				{
					mGrid.Rows[row].Cells[2].Value = registers.ReadRegister((byte)row).ToString("X8");
				}
				catch (Exception)
				{
					mGrid.Rows[row].Cells[2].Value = "?";
				}
			}
		}

		private void Grid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			IRegisterManager registers = Device as IRegisterManager;
			if (registers != null && uint.TryParse(Convert.ToString(mGrid.Rows[e.RowIndex].Cells[2].Value), NumberStyles.HexNumber, null, out uint value))
			{
				try
				{
					registers.WriteRegister((byte)e.RowIndex, value);
				}
				catch (Exception)
				{
				}
			}
			ReadRegister(e.RowIndex);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				mRefreshTimer.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
