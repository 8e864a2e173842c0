// Stands in for the Excel host program (its Application, Workbooks, Workbook, Worksheet and Range),
// which the QSB panel streams rows into. It keeps the cells it is given, over the project's shim
// interfaces, and writes them out as comma-separated text on SaveAs. Compiled into the SyreLix library.
namespace Microsoft.Office.Interop.Excel
{
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Globalization;
	using System.IO;
	using System.Linq;

	public class Application
	{
		public Workbooks Workbooks { get; } = new Workbooks();
		public bool Visible { get; set; }
		public void Quit() { }
	}

	public class Workbooks
	{
		public Workbook Add(object Template)
		{
			return new Workbook();
		}
	}

	/// <summary>
	/// A workbook of one worksheet; it is its own sheet collection.
	/// </summary>
	public class Workbook : _Workbook, Sheets
	{
		private readonly Worksheet mSheet = new Worksheet();

		public Sheets Sheets => this;
		public Sheets Worksheets => this;
		public int Count => 1;
		public object this[object Index] => mSheet;
		public IEnumerator GetEnumerator() { yield return mSheet; }
		public void Close(object SaveChanges, object Filename, object RouteWorkbook) { }

		public void SaveAs(object Filename, object FileFormat, object Password, object WriteResPassword, object ReadOnlyRecommended, object CreateBackup, XlSaveAsAccessMode AccessMode, object ConflictResolution, object AddToMru, object TextCodepage, object TextVisualLayout, object Local)
		{
			mSheet.Save((string)Filename);
		}
	}

	public class Worksheet : _Worksheet
	{
		private readonly Dictionary<Tuple<int, int>, object> mCells = new Dictionary<Tuple<int, int>, object>();

		public Range Cells => new CellRange(this, 1, 1, 1048576, 16384);

		public Range this[object Cell1, object Cell2]
		{
			get
			{
				CellRange first = (CellRange)Cell1, last = (CellRange)(Cell2 ?? Cell1);
				return new CellRange(this, first.Row, first.Column, last.Row, last.Column);
			}
		}

		internal object this[int row, int column]
		{
			get { lock (mCells) { mCells.TryGetValue(Tuple.Create(row, column), out object value); return value; } }
			set { lock (mCells) { mCells[Tuple.Create(row, column)] = value; } }
		}

		/// <summary>
		/// Rows and columns run from 1 to the last cell used; empty cells stay empty between commas.
		/// </summary>
		internal void Save(string fileName)
		{
			lock (mCells)
			{
				int rows = mCells.Keys.Select(k => k.Item1).DefaultIfEmpty(0).Max();
				int columns = mCells.Keys.Select(k => k.Item2).DefaultIfEmpty(0).Max();
				File.WriteAllLines(fileName, Enumerable.Range(1, rows).Select(r => string.Join(",",
					Enumerable.Range(1, columns).Select(c => Quote(Convert.ToString(this[r, c], CultureInfo.InvariantCulture))))));
			}
		}

		private static string Quote(string text)
		{
			return (text.IndexOfAny(new[] { ',', '"', '\n' }) < 0) ? text : "\"" + text.Replace("\"", "\"\"") + "\"";
		}
	}

	/// <summary>
	/// The cells from (Row, Column) to (LastRow, LastColumn) of a sheet.
	/// </summary>
	internal class CellRange : Range
	{
		private readonly Worksheet mSheet;
		internal readonly int Row, Column, LastRow, LastColumn;

		internal CellRange(Worksheet sheet, int row, int column, int lastRow, int lastColumn)
		{
			mSheet = sheet;
			Row = row;
			Column = column;
			LastRow = lastRow;
			LastColumn = lastColumn;
		}

		/// <summary>
		/// Indexes count from 1 at the range's first cell, as in Excel.
		/// </summary>
		public object this[object RowIndex, object ColumnIndex]
		{
			get
			{
				int row = Row + Convert.ToInt32(RowIndex) - 1, column = Column + Convert.ToInt32(ColumnIndex) - 1;
				return new CellRange(mSheet, row, column, row, column);
			}
			set { mSheet[Row + Convert.ToInt32(RowIndex) - 1, Column + Convert.ToInt32(ColumnIndex) - 1] = value; }
		}

		/// <summary>
		/// A two-dimensional array is written from the range's first cell; a single value fills every cell.
		/// </summary>
		public object Value2
		{
			get
			{
				if (Row == LastRow && Column == LastColumn)
				{
					return mSheet[Row, Column];
				}
				object[,] values = new object[LastRow - Row + 1, LastColumn - Column + 1];
				for (int r = 0; r < values.GetLength(0); r++)
					for (int c = 0; c < values.GetLength(1); c++)
						values[r, c] = mSheet[Row + r, Column + c];
				return values;
			}
			set
			{
				if (value is object[,] values)
				{
					for (int r = 0; r < values.GetLength(0); r++)
						for (int c = 0; c < values.GetLength(1); c++)
							mSheet[Row + r, Column + c] = values[r + values.GetLowerBound(0), c + values.GetLowerBound(1)];
					return;
				}
				for (int r = Row; r <= LastRow; r++)
					for (int c = Column; c <= LastColumn; c++)
						mSheet[r, c] = value;
			}
		}

		public IEnumerator GetEnumerator()
		{
			for (int r = Row; r <= LastRow; r++)
				for (int c = Column; c <= LastColumn; c++)
					yield return new CellRange(mSheet, r, c, r, c);
		}
	}
}
