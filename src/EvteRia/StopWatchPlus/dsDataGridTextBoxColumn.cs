/*
 * Extends the grid's text box column with a highlighted flag and protected highlight brushes, dim
 * gray back and black text by default.
 */
using System.Drawing;
using System.Windows.Forms;

namespace StopWatchPlus.EvteRia.StopWatchPlus
{
	public class dsDataGridTextBoxColumn : System.Windows.Forms.DataGridTextBoxColumn
	{
		protected Brush highlightBackBrush;
		protected Brush highlightTextBrush;
		protected bool _highlighted;

		public dsDataGridTextBoxColumn()
		{
			highlightBackBrush = System.Drawing.Brushes.DimGray;
			highlightTextBrush = System.Drawing.Brushes.Black;
			_highlighted = false;
		}

		/// <summary>
		/// Setting this only stores the flag; nothing here repaints the column.
		/// </summary>
		public bool highlighted
		{
			get
			{
				return _highlighted;
			}
			set
			{
				_highlighted = value;
			}
		}
	}
}
