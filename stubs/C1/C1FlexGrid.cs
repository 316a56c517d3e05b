// Stand-in for ComponentOne's C1.Win.C1FlexGrid.C1FlexGrid (commercial, not available here).
// A plain Windows Forms grid control: rows and columns with cell data, column names from ColumnInfo.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public enum AllowDraggingEnum { None, Columns, Rows, Both }
    public enum FocusRectEnum { None, Light, Heavy, Solid, Inset, Raised }
    public enum SelectionModeEnum { Default, Cell, CellRange, Row, Column, RowRange, ColumnRange, ListBox, MultiRange }

    public class C1FlexGrid : Control, ISupportInitialize
    {
        private readonly List<Dictionary<int, object>> _data = new List<Dictionary<int, object>>();
        private string _columnInfo = "";

        public C1FlexGrid()
        {
            Rows = new RowCollection(this);
            Cols = new ColumnCollection(this);
            Rows.Count = 1;
            Cols.Count = 1;
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw, true);
        }

        public AllowDraggingEnum AllowDragging { get; set; } = AllowDraggingEnum.Columns;
        public bool AllowEditing { get; set; } = true;
        public bool AutoResize { get; set; }
        public FocusRectEnum FocusRect { get; set; } = FocusRectEnum.Light;
        public SelectionModeEnum SelectionMode { get; set; }
        public bool ShowCellLabels { get; set; }
        public bool ShowCursor { get; set; }
        public string StyleInfo { get; set; } = "";
        public RowCollection Rows { get; }
        public ColumnCollection Cols { get; }

        /// <summary>Column layout as the designer stores it: "...Columns:0{Name:"a";Caption:"A";Width:50;}\t1{...}".</summary>
        public string ColumnInfo
        {
            get { return _columnInfo; }
            set
            {
                _columnInfo = value ?? "";
                int pos = _columnInfo.IndexOf("Columns:", StringComparison.Ordinal);
                if (pos < 0) return;
                foreach (Match m in Regex.Matches(_columnInfo.Substring(pos + 8), @"(\d+)\{([^}]*)\}"))
                {
                    int index = int.Parse(m.Groups[1].Value);
                    if (index >= Cols.Count) Cols.Count = index + 1;
                    Column col = Cols[index];
                    foreach (Match p in Regex.Matches(m.Groups[2].Value, @"(\w+):(""[^""]*""|[^;]*);"))
                    {
                        string v = p.Groups[2].Value.Trim('"');
                        switch (p.Groups[1].Value)
                        {
                            case "Name": col.Name = v; break;
                            case "Caption": col.Caption = v; break;
                            case "Width": col.Width = int.Parse(v); break;
                            case "Visible": col.Visible = bool.Parse(v); break;
                        }
                    }
                }
            }
        }

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        public void SetData(int row, int col, object value)
        {
            _data[row][col] = value;
            Invalidate();
        }

        public object GetData(int row, int col)
        {
            object v;
            if (row == 0 && !_data[0].ContainsKey(col)) return Cols[col].Caption;
            return _data[row].TryGetValue(col, out v) ? v : null;
        }

        internal void SetRowCount(int count)
        {
            while (_data.Count < count) _data.Add(new Dictionary<int, object>());
            if (_data.Count > count) _data.RemoveRange(count, _data.Count - count);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int y = 0;
            for (int r = 0; r < Rows.Count && y < Height; r++)
            {
                int x = 0;
                for (int c = 0; c < Cols.Count; c++)
                {
                    if (!Cols[c].Visible) continue;
                    var rect = new Rectangle(x, y, Cols[c].Width, Rows.DefaultSize);
                    if (r == 0) e.Graphics.FillRectangle(SystemBrushes.Control, rect);
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, rect);
                    TextRenderer.DrawText(e.Graphics, Convert.ToString(GetData(r, c)), Font, rect, ForeColor, TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
                    x += Cols[c].Width;
                }
                y += Rows.DefaultSize;
            }
        }
    }

    public class RowCollection
    {
        private readonly C1FlexGrid _grid;
        private int _count;
        internal RowCollection(C1FlexGrid grid) { _grid = grid; }

        public int DefaultSize { get; set; } = 17;
        public int Count
        {
            get { return _count; }
            set { _count = value; _grid.SetRowCount(value); }
        }

        public void Add() { Count = _count + 1; }
    }

    public class Column
    {
        public int Index { get; internal set; }
        public string Name { get; set; } = "";
        public string Caption { get; set; } = "";
        public int Width { get; set; } = 75;
        public bool Visible { get; set; } = true;
    }

    public class ColumnCollection
    {
        private readonly C1FlexGrid _grid;
        private readonly List<Column> _cols = new List<Column>();
        internal ColumnCollection(C1FlexGrid grid) { _grid = grid; }

        public int Count
        {
            get { return _cols.Count; }
            set
            {
                while (_cols.Count < value) _cols.Add(new Column { Index = _cols.Count });
                if (_cols.Count > value) _cols.RemoveRange(value, _cols.Count - value);
                _grid.Invalidate();
            }
        }

        public Column this[int index] { get { return _cols[index]; } }

        public Column this[string name]
        {
            get { return _cols.Find(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)); }
        }
    }
}
