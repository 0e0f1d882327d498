// Stand-in for the commercial diagram control that the samples call, written from their calls.
// Table: a node with a caption and a grid of cells in rows and columns; rows can scroll.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.FlowChartX
{
	public class Cell
	{
		internal Table table;
		private StringFormat format;
		private string text = "";
		internal Cell(Table t) { table = t; }
		internal Cell Copy(Table t)
		{
			var c = (Cell)MemberwiseClone(); c.table = t;
			if (format != null) c.format = (StringFormat)format.Clone();
			return c;
		}
		public string Text { get { return text; } set { text = value ?? ""; table.Changed(); } }
		public Image Picture { get; set; }
		public ImageAlign PicturePos { get; set; } = ImageAlign.Fit;
		public int ColumnSpan { get; set; } = 1;
		public int RowSpan { get; set; } = 1;
		public Color TextColor { get; set; } = Color.Black;
		public Brush Brush { get; set; }
		public object Tag { get; set; }
		public string ToolTip { get; set; }
		public StringFormat TextFormat
		{
			get { return format ?? (format = (StringFormat)table.CellFormat.Clone()); }
			set { format = value; }
		}
	}

	public class Column
	{
		internal Table table;
		private float width;
		internal Column(Table t, float w) { table = t; width = w; }
		public float Width { get { return width; } set { width = value; table.Repaint(); } }
		public ColumnStyle ColumnStyle { get; set; } = ColumnStyle.FixedWidth;
	}

	public class Row
	{
		internal Table table;
		internal Row(Table t, float h) { table = t; Height = h; }
		public float Height { get; set; }
		/// <summary>Header rows are drawn like the caption.</summary>
		public bool Header { get; set; }
		public AnchorPattern AnchorPattern { get; set; }
	}

	public class ColumnCollection : Collection<Column> { }
	public class RowCollection : Collection<Row> { }

	public class Table : Node
	{
		private readonly ColumnCollection columns = new ColumnCollection();
		private readonly RowCollection rows = new RowCollection();
		private readonly List<List<Cell>> cells = new List<List<Cell>>(); // [row][column]
		private float rowHeight = 5, columnWidth = 20;
		private int scrollRow;
		internal StringFormat CellFormat;

		internal Table(FlowChart chart, int columnCount, int rowCount)
		{
			Font = chart.Font; Brush = chart.TableBrush; Pen = (Pen)chart.TablePen.Clone();
			CellFrameStyle = chart.CellFrameStyle; Style = chart.TableStyle; Scrollable = chart.TablesScrollable;
			rowHeight = chart.TableRowHeight; columnWidth = chart.TableColumnWidth; CaptionHeight = chart.TableCaptionHeight;
			Caption = chart.TableCaption; CellFormat = (StringFormat)chart.TextFormat.Clone();
			CaptionFormat = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
			RedimTable(columnCount, rowCount);
		}

		/// <summary>A copy of another table, not yet on any chart.</summary>
		public Table(Table t)
		{
			rect = t.rect; Font = t.Font; Brush = t.Brush; Pen = (Pen)t.Pen.Clone(); CellFrameStyle = t.CellFrameStyle;
			Style = t.Style; Scrollable = t.Scrollable; rowHeight = t.rowHeight; columnWidth = t.columnWidth;
			CaptionHeight = t.CaptionHeight; Caption = t.Caption; CaptionColor = t.CaptionColor; TextColor = t.TextColor;
			CellFormat = (StringFormat)t.CellFormat.Clone(); CaptionFormat = (StringFormat)t.CaptionFormat.Clone();
			Tag = t.Tag; Locked = t.Locked; Visible = t.Visible; EnabledHandles = t.EnabledHandles; HandlesStyle = t.HandlesStyle;
			AnchorPattern = t.AnchorPattern; ToolTip = t.ToolTip;
			foreach (Column c in t.columns) columns.Add(new Column(this, c.Width) { ColumnStyle = c.ColumnStyle });
			foreach (Row r in t.rows) rows.Add(new Row(this, r.Height) { Header = r.Header, AnchorPattern = r.AnchorPattern });
			foreach (var row in t.cells) cells.Add(row.ConvertAll(c => c.Copy(this)));
		}

		/// <summary>The cell in the given column and row (the column comes first).</summary>
		public Cell this[int column, int row] { get { return cells[row][column]; } }

		public ColumnCollection Columns { get { return columns; } }
		public RowCollection Rows { get { return rows; } }
		public string Caption { get; set; } = "";
		public Color CaptionColor { get; set; } = Color.Black;
		public StringFormat CaptionFormat { get; set; }
		public float CaptionHeight { get; set; } = 5;
		public CellFrameStyle CellFrameStyle { get; set; }
		public Font Font { get; set; }
		public Color TextColor { get; set; } = Color.Black;
		public Brush Brush { get; set; }
		public Pen Pen { get; set; }
		public TableStyle Style { get; set; }
		public bool Scrollable { get; set; }

		public Color FillColor
		{
			get { return Brush == null ? Color.Empty : Brush.MainColor; }
			set { Brush = new SolidBrush(value); Repaint(); }
		}

		public Color FrameColor
		{
			get { return Pen.Color; }
			set { Pen = (Pen)Pen.Clone(); Pen.Color = value; Pen.Brush = null; Repaint(); }
		}

		/// <summary>The height of rows; setting it resizes every row.</summary>
		public float RowHeight
		{
			get { return rowHeight; }
			set { rowHeight = value; foreach (Row r in rows) r.Height = value; Repaint(); }
		}

		/// <summary>The width of columns; setting it resizes every column.</summary>
		public float ColumnWidth
		{
			get { return columnWidth; }
			set { columnWidth = value; foreach (Column c in columns) c.Width = value; Repaint(); }
		}

		public int RowCount { get { return rows.Count; } set { RedimTable(columns.Count, value); } }
		public int ColumnCount { get { return columns.Count; } set { RedimTable(value, rows.Count); } }

		/// <summary>The first row shown when the table scrolls.</summary>
		public int CurrScrollRow
		{
			get { return scrollRow; }
			set { scrollRow = Math.Max(0, Math.Min(value, rows.Count - 1)); Repaint(); }
		}

		/// <summary>Changes the number of columns and rows, keeping the cells that remain.</summary>
		public void RedimTable(int columnCount, int rowCount)
		{
			while (columns.Count > columnCount) columns.RemoveAt(columns.Count - 1);
			while (columns.Count < columnCount) columns.Add(new Column(this, columnWidth));
			while (rows.Count > rowCount) { rows.RemoveAt(rows.Count - 1); cells.RemoveAt(cells.Count - 1); }
			foreach (var row in cells)
			{
				while (row.Count > columnCount) row.RemoveAt(row.Count - 1);
				while (row.Count < columnCount) row.Add(new Cell(this));
			}
			while (rows.Count < rowCount) InsertRowAt(rows.Count);
			if (scrollRow >= rows.Count) scrollRow = Math.Max(0, rows.Count - 1);
			Repaint();
		}

		private void InsertRowAt(int index)
		{
			rows.Insert(index, new Row(this, rowHeight));
			var row = new List<Cell>();
			for (int i = 0; i < columns.Count; i++) row.Add(new Cell(this));
			cells.Insert(index, row);
		}

		/// <summary>Adds a row at the end and returns its index.</summary>
		public int AddRow() { InsertRowAt(rows.Count); Repaint(); return rows.Count - 1; }
		public void InsertRow(int index) { InsertRowAt(Math.Max(0, Math.Min(index, rows.Count))); Changed(); }
		public void DeleteRow(int index)
		{
			rows.RemoveAt(index); cells.RemoveAt(index);
			if (scrollRow >= rows.Count) scrollRow = Math.Max(0, rows.Count - 1);
			Changed();
		}

		/// <summary>Column widths as drawn: AutoWidth and AutoGrow columns share what the other columns leave of the
		/// table's width; an AutoGrow column keeps at least its own Width.</summary>
		internal float[] ColumnWidths()
		{
			var w = new float[columns.Count];
			float fixedW = 0; int auto = 0;
			for (int i = 0; i < w.Length; i++)
			{
				if (Shares(columns[i])) auto++;
				else fixedW += w[i] = columns[i].Width;
			}
			if (auto > 0)
			{
				float share = Math.Max(0, rect.Width - fixedW) / auto;
				for (int i = 0; i < w.Length; i++)
					if (Shares(columns[i])) w[i] = columns[i].ColumnStyle == ColumnStyle.AutoGrow ? Math.Max(share, columns[i].Width) : share;
			}
			return w;
		}

		private static bool Shares(Column c) { return c.ColumnStyle == ColumnStyle.AutoWidth || c.ColumnStyle == ColumnStyle.AutoGrow; }

		/// <summary>The document rectangle of a cell (spans ignored), or empty when the row is scrolled out.</summary>
		internal RectangleF CellRect(int column, int row)
		{
			float[] w = ColumnWidths();
			float x = rect.X, y = rect.Y + CaptionHeight;
			for (int i = 0; i < column; i++) x += w[i];
			int first = Scrollable ? scrollRow : 0;
			if (row < first) return RectangleF.Empty;
			for (int i = first; i < row; i++) y += rows[i].Height;
			return new RectangleF(x, y, w[column], rows[row].Height);
		}

		/// <summary>Finds the cell under a document point (the spanning cell where spans join cells). Row is -1 on the caption,
		/// column -1 right of the last column.</summary>
		internal void CellAt(PointF p, out int column, out int row)
		{
			column = -1; row = -1;
			if (p.Y < rect.Y + CaptionHeight) return;
			float[] w = ColumnWidths();
			float x = rect.X;
			for (int i = 0; i < w.Length; i++) { if (p.X >= x && p.X < x + w[i]) { column = i; break; } x += w[i]; }
			float y = rect.Y + CaptionHeight;
			for (int i = Scrollable ? scrollRow : 0; i < rows.Count; i++)
			{
				if (p.Y >= y && p.Y < y + rows[i].Height) { row = i; break; }
				y += rows[i].Height;
			}
			if (row < 0) column = -1;
			// A cell covered by another one's span is reported as the spanning cell.
			for (int r = 0; r <= row; r++)
				for (int c = 0; c <= column; c++)
					if ((r < row || c < column) && r + Math.Max(1, cells[r][c].RowSpan) > row && c + Math.Max(1, cells[r][c].ColumnSpan) > column)
					{ column = c; row = r; return; }
		}

		/// <summary>A row's own rectangle and pattern for arrow ends on it, unless the table has a pattern and the row none.</summary>
		internal override RectangleF EndArea(int row, out AnchorPattern pattern)
		{
			RectangleF r = row >= 0 && row < rows.Count && columns.Count > 0 && (rows[row].AnchorPattern != null || AnchorPattern == null) ? CellRect(0, row) : RectangleF.Empty;
			if (r.IsEmpty) return base.EndArea(row, out pattern);
			pattern = rows[row].AnchorPattern;
			return new RectangleF(rect.X, r.Y, rect.Width, r.Height);
		}

		/// <summary>The up (0) or down (1) scroll button in the caption of a scrollable table.</summary>
		internal RectangleF ScrollButton(int which)
		{
			float s = Math.Min(CaptionHeight * 0.8f, rect.Width / 6);
			return new RectangleF(rect.Right - (2 - which) * (s + s / 4), rect.Y + (CaptionHeight - s) / 2, s, s);
		}

		internal override GraphicsPath GetOutline()
		{
			if (Style == TableStyle.RoundedRectangle) return Helper.RoundRect(rect, Math.Min(CaptionHeight, Math.Min(rect.Width, rect.Height) / 6));
			return base.GetOutline();
		}

		internal override void Draw(Graphics g, bool shadow)
		{
			if (shadow)
			{
				using (var path = GetOutline())
				using (var br = new System.Drawing.SolidBrush(fc.ShadowColor))
				{
					var m = new Matrix(); m.Translate(fc.ShadowOffset, fc.ShadowOffset); path.Transform(m);
					g.FillPath(br, path);
				}
				return;
			}
			Font font = fc.DocFont(Font);
			using (var path = GetOutline())
			using (var pen = Pen.CreateGdiPen(rect))
			{
				if (Brush != null && !fc.noInterior) using (var br = Brush.CreateGdiBrush(rect)) g.FillPath(br, path);
				var state = g.Save();
				Helper.ClipTo(g, path, rect, fc.PixDoc(1));
				// Caption.
				var cap = new RectangleF(rect.X, rect.Y, rect.Width, Math.Min(CaptionHeight, rect.Height));
				if (CaptionHeight > 0)
				{
					var tr = cap;
					if (Scrollable) tr.Width -= 2.5f * ScrollButton(0).Width;
					TextDraw.DrawText(g, Caption, font, CaptionColor, CaptionFormat, tr, true);
					g.DrawLine(pen, rect.X, cap.Bottom, rect.Right, cap.Bottom);
					if (Scrollable) for (int i = 0; i < 2; i++) DrawScrollButton(g, ScrollButton(i), i == 0);
				}
				// Cells.
				float[] w = ColumnWidths();
				var covered = new HashSet<long>();
				float y = cap.Bottom;
				for (int r = Scrollable ? scrollRow : 0; r < rows.Count && y < rect.Bottom; r++)
				{
					float x = rect.X, h = rows[r].Height;
					for (int c = 0; c < columns.Count; c++)
					{
						Cell cell = cells[r][c];
						if (!covered.Contains(((long)r << 32) | (uint)c))
						{
							float cw = 0, ch = 0;
							for (int i = c; i < Math.Min(w.Length, c + Math.Max(1, cell.ColumnSpan)); i++) cw += w[i];
							for (int j = r; j < Math.Min(rows.Count, r + Math.Max(1, cell.RowSpan)); j++)
							{
								ch += rows[j].Height;
								for (int i = c; i < c + Math.Max(1, cell.ColumnSpan); i++) covered.Add(((long)j << 32) | (uint)i);
							}
							var cr = new RectangleF(x, y, cw, ch);
							DrawCell(g, cell, cr, font, pen, rows[r].Header);
						}
						x += w[c];
					}
					y += h;
				}
				g.Restore(state);
				g.DrawPath(pen, path);
			}
		}

		private void DrawCell(Graphics g, Cell cell, RectangleF cr, Font font, System.Drawing.Pen pen, bool header)
		{
			if (cell.Brush != null && !fc.noInterior) using (var br = cell.Brush.CreateGdiBrush(cr)) g.FillRectangle(br, cr);
			RectangleF tr = cr;
			if (cell.Picture != null)
			{
				var state = g.Save();
				g.IntersectClip(RectangleF.Inflate(cr, fc.PixDoc(1), fc.PixDoc(1)));
				RectangleF pr = cr;
				if (cell.PicturePos == ImageAlign.ImageBefore)
				{
					pr.Width = Math.Min(cr.Height, cr.Width);
					tr.X += pr.Width; tr.Width -= pr.Width;
					TextDraw.DrawPicture(g, cell.Picture, ImageAlign.Fit, pr, fc);
				}
				else TextDraw.DrawPicture(g, cell.Picture, cell.PicturePos, pr, fc);
				g.Restore(state);
			}
			tr.Inflate(-0.5f, 0);
			TextDraw.DrawText(g, header ? "<b>" + cell.Text + "</b>" : cell.Text, font, cell.TextColor, cell.TextFormat, tr, true);
			if (CellFrameStyle != CellFrameStyle.None)
			{
				g.DrawRectangle(pen, cr.X, cr.Y, cr.Width, cr.Height);
				if (CellFrameStyle == CellFrameStyle.System3D)
					using (var p2 = new System.Drawing.Pen(Color.White, 0)) g.DrawLine(p2, cr.X + 0.3f, cr.Y + 0.3f, cr.Right - 0.3f, cr.Y + 0.3f);
			}
		}

		private static void DrawScrollButton(Graphics g, RectangleF r, bool up)
		{
			g.FillRectangle(Brushes.LightGray, r);
			float m = r.Width / 4;
			PointF[] tri = up
				? new[] { new PointF(r.X + m, r.Bottom - m), new PointF(r.Right - m, r.Bottom - m), new PointF(r.X + r.Width / 2, r.Y + m) }
				: new[] { new PointF(r.X + m, r.Y + m), new PointF(r.Right - m, r.Y + m), new PointF(r.X + r.Width / 2, r.Bottom - m) };
			g.FillPolygon(Brushes.Black, tri);
		}
	}
}
