using System.Windows.Forms;

namespace SyreLix
{
	/// <summary>
	/// A ListView that does not flicker while rows are added: it paints through a double buffer.
	/// </summary>
	public class ListViewNF : ListView
	{
		public ListViewNF()
		{
			DoubleBuffered = true;
		}
	}
}
