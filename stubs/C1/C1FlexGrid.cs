// Stand-in for ComponentOne's C1.Win.C1FlexGrid (commercial, not available here).
// A plain owner-drawn Windows Forms grid with the members the parts use: unbound cells or a bound DataTable,
// fixed header rows and columns, check boxes (Boolean columns and cell check states), outline nodes with
// levels, local sorting with BeforeSort, the column-filter interfaces and header glyphs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public enum AllowDraggingEnum { None, Columns, Rows, Both }
    public enum AllowSortingEnum { None, Free, SingleColumn, MultiColumn }
    public enum AllowResizingEnum { None, Columns, Rows, Both }
    public enum AllowMergingEnum { None, Free, RestrictRows, RestrictCols, RestrictAll, FixedOnly, Spill, Nodes }
    public enum AllowFiltering { Default, ByValue, ByCondition, Custom, None }
    public enum FocusRectEnum { None, Light, Heavy, Solid, Inset, Raised }
    public enum SelectionModeEnum { Default, Cell, CellRange, Row, Column, RowRange, ColumnRange, ListBox, MultiRange }
    public enum CheckEnum { None, Checked, Unchecked, Grayed }
    [Flags] public enum SortFlags { None = 0, Ascending = 1, Descending = 2 }
    public enum GlyphEnum { Ascending, Descending, FilteredColumn, FilterEditor, Checked, Unchecked, Grayed }

    public interface IC1ColumnFilterEditor { }

    public interface IC1ColumnFilter
    {
        bool IsActive { get; }
        void Reset();
        bool Apply(object value);
        IC1ColumnFilterEditor GetEditor();
    }

    public class RowColEventArgs : EventArgs
    {
        public RowColEventArgs(int row, int col) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
    }

    public class SortColEventArgs : EventArgs
    {
        public SortColEventArgs(int col, SortFlags order) { Col = col; Order = order; }
        public int Col { get; }
        public SortFlags Order { get; set; }
        public bool Handled { get; set; }
    }

    /// <summary>
    /// This stub's hit-test result carries only Row and Column, whereas C1FlexGrid's also reports
    /// the kind of area that was hit through a Type property.
    /// </summary>
    public class HitTestInfo
    {
        internal HitTestInfo(int row, int col) { Row = row; Column = col; }
        public int Row { get; }
        public int Column { get; }
    }

    public class C1FlexGrid : Control, ISupportInitialize
    {
        internal const int FilterButtonWidth = 15;
        private string _columnInfo = "";
        private object _dataSource;
        private int _updating;
        private int _row = -1, _col = -1;
        private int _sortCol = -1;
        private SortFlags _sortOrder;
        private readonly VScrollBar _vBar = new VScrollBar { Dock = DockStyle.Right, Visible = false };
        private readonly HScrollBar _hBar = new HScrollBar { Dock = DockStyle.Bottom, Visible = false };

        public event SortColEventHandler BeforeSort;
        public event RowColEventHandler CellChecked;
        public event EventHandler EnterCell;
        public event EventHandler RowColChange;

        public C1FlexGrid()
        {
            Rows = new RowCollection(this);
            Cols = new ColumnCollection(this);
            Tree = new GridTree(this);
            Glyphs = new GridGlyphs(this);
            Rows.Count = 1;
            Cols.Count = 1;
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw
                     | ControlStyles.UserPaint | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            Controls.Add(_vBar);
            Controls.Add(_hBar);
            _vBar.Scroll += delegate { Invalidate(); };
            _hBar.Scroll += delegate { Invalidate(); };
        }

        /// <summary>
        /// In this stub AllowDragging, AllowResizing and AllowMergingFixed are only stored: columns
        /// cannot be dragged or resized with the mouse and no cells merge, while C1FlexGrid acts on
        /// these settings.
        /// </summary>
        public AllowDraggingEnum AllowDragging { get; set; } = AllowDraggingEnum.Columns;
        public AllowSortingEnum AllowSorting { get; set; } = AllowSortingEnum.SingleColumn;
        public AllowResizingEnum AllowResizing { get; set; } = AllowResizingEnum.Columns;
        public AllowMergingEnum AllowMergingFixed { get; set; } = AllowMergingEnum.None;
        /// <summary>
        /// In this stub editing only toggles check boxes and no cell editor ever opens, unlike
        /// C1FlexGrid, which edits cell text when AllowEditing is set.
        /// </summary>
        public bool AllowEditing { get; set; } = true;
        public bool AllowFiltering { get { return _allowFiltering; } set { _allowFiltering = value; Invalidate(); } }
        private bool _allowFiltering;
        public bool AutoResize { get; set; }
        /// <summary>
        /// Any value other than None draws the same thin solid border in this stub's OnPaint,
        /// whereas C1FlexGrid draws 3D and other border kinds.
        /// </summary>
        public Util.BaseControls.BorderStyleEnum BorderStyle { get; set; } = Util.BaseControls.BorderStyleEnum.Fixed3D;
        /// <summary>
        /// FocusRect, ShowCellLabels, ShowCursor and StyleInfo are only stored here and change
        /// nothing in painting; in C1FlexGrid they draw the focus frame, cell labels and row
        /// cursor, and StyleInfo loads styles.
        /// </summary>
        public FocusRectEnum FocusRect { get; set; } = FocusRectEnum.Light;
        /// <summary>
        /// Here SelectionMode only decides which cells of the current row are highlighted; unlike
        /// C1FlexGrid, the stub has no range or multi-row selection.
        /// </summary>
        public SelectionModeEnum SelectionMode { get; set; }
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Both;
        public bool ShowCellLabels { get; set; }
        public bool ShowCursor { get; set; }
        public string StyleInfo { get; set; } = "";
        public RowCollection Rows { get; }
        public ColumnCollection Cols { get; }
        public CellStyleCollection Styles { get { return _styles ?? (_styles = new CellStyleCollection(this)); } }
        private CellStyleCollection _styles;
        public GridTree Tree { get; }
        public GridGlyphs Glyphs { get; }
        public int MouseRow { get; private set; } = -1;
        public int MouseCol { get; private set; } = -1;

        /// <summary>Column layout as the designer stores it: "count,fixed,...,Columns:0{Name:"a";Caption:"A";Width:50;}\t1{...}".</summary>
        public string ColumnInfo
        {
            get { return _columnInfo; }
            // This stub reads only the column count, the fixed count, and each column's Name,
            // Caption, Width and Visible from the string, whereas C1FlexGrid also restores other
            // column settings stored there, such as data type and alignment.
            set
            {
                _columnInfo = value ?? "";
                int pos = _columnInfo.IndexOf("Columns:", StringComparison.Ordinal);
                if (pos < 0) return;
                string[] head = _columnInfo.Substring(0, pos).Split(',');
                int n;
                if (head.Length > 1 && int.TryParse(head[0], out n)) Cols.Count = n;
                Cols.Fixed = head.Length > 1 && int.TryParse(head[1], out n) ? n : 0;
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

        /// <summary>A DataTable (or DataView): one grid row per data row after the fixed rows, one column per data column after the fixed columns.</summary>
        public object DataSource
        {
            get { return _dataSource; }
            // In this stub only a DataTable or DataView binds; any other value is stored but
            // leaves the rows and columns unchanged. Rows are also read only once, at this
            // assignment, so later changes to the table do not show. C1FlexGrid binds other list
            // sources as well and follows changes to the bound data.
            set
            {
                _dataSource = value;
                DataTable table = value is DataView ? ((DataView)value).Table : value as DataTable;
                if (table == null) return;
                var old = new List<Column>(); foreach (Column c in Cols) old.Add(c);
                Cols.Clear(Cols.Fixed);
                for (int i = 0; i < table.Columns.Count; i++)
                {
                    DataColumn dc = table.Columns[i];
                    Column col = old.Find(c => c.Index >= Cols.Fixed && (c.Name == dc.ColumnName || (c.Name == "" && c.Index == Cols.Count)));
                    if (col == null) col = new Column(this) { Name = dc.ColumnName, Caption = dc.ColumnName };
                    if (col.Name == "") { col.Name = dc.ColumnName; col.Caption = dc.ColumnName; }
                    col.DataType = dc.DataType;
                    Cols.AddColumn(col);
                }
                IEnumerable rows = value is DataView ? (IEnumerable)value : table.Rows;
                Rows.Count = Rows.Fixed;
                foreach (object o in rows)
                {
                    DataRow dr = o is DataRowView ? ((DataRowView)o).Row : (DataRow)o;
                    Rows.AddRow(new Row(this) { DataRow = dr });
                }
                _sortCol = -1;
                if (AutoResize) AutoSizeCols();
                Invalidate();
            }
        }

        public Point ScrollPosition
        {
            get { return new Point(-_hBar.Value, -_vBar.Value); }
            set
            {
                UpdateScrollBars();
                _hBar.Value = Math.Max(_hBar.Minimum, Math.Min(-value.X, Math.Max(0, _hBar.Maximum - _hBar.LargeChange + 1)));
                _vBar.Value = Math.Max(_vBar.Minimum, Math.Min(-value.Y, Math.Max(0, _vBar.Maximum - _vBar.LargeChange + 1)));
                Invalidate();
            }
        }

        public int TopRow
        {
            get { return HitTest(1, FixedHeight + 1).Row; }
            set
            {
                int y = 0;
                foreach (int r in ScrollRows()) { if (r == value) break; y += Rows[r].HeightDisplay; }
                ScrollPosition = new Point(ScrollPosition.X, -y);
            }
        }

        /// <summary>The current (selected) row; setting it raises RowColChange.</summary>
        public int Row
        {
            get { return _row; }
            set { if (_row != value) { _row = value; OnRowColChange(); } }
        }

        public int Col { get { return _col; } set { if (_col != value) { _col = value; OnRowColChange(); } } }
        /// <summary>
        /// ColSel only returns Col in this stub, because it has no range selection; in C1FlexGrid,
        /// ColSel is the other end of the selected range.
        /// </summary>
        public int ColSel { get { return _col; } }

        private void OnRowColChange()
        {
            RowColChange?.Invoke(this, EventArgs.Empty);
            EnterCell?.Invoke(this, EventArgs.Empty);
            Invalidate();
        }

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }
        public void BeginUpdate() { _updating++; }
        public void EndUpdate() { if (_updating > 0) _updating--; Invalidate(); }
        public new void Invalidate() { if (_updating == 0) base.Invalidate(); }

        public void SetData(int row, int col, object value) { Rows[row][col] = value; }
        public object GetData(int row, int col) { return Rows[row][col]; }

        public void SetCellCheck(int row, int col, CheckEnum check) { Rows[row].Checks[col] = check; Invalidate(); }
        public CheckEnum GetCellCheck(int row, int col)
        {
            CheckEnum c;
            return Rows[row].Checks.TryGetValue(col, out c) ? c : CheckEnum.None;
        }

        /// <summary>Index of the first row from rowStart whose cell in col equals value, or -1.</summary>
        public int FindRow(object value, int rowStart, int col, bool wrap)
        {
            for (int i = 0; i < Rows.Count; i++)
            {
                int r = rowStart + i;
                if (r >= Rows.Count) { if (!wrap) break; r -= Rows.Count; }
                if (Equals(Rows[r][col], value) || (value != null && Convert.ToString(Rows[r][col]) == value.ToString())) return r;
            }
            return -1;
        }

        /// <summary>Sorts the scrollable rows by the values of one column and shows the sort glyph on it.</summary>
        public void Sort(SortFlags order, int col)
        {
            Rows.SortRows(col, (order & SortFlags.Descending) != 0);
            _sortCol = col;
            _sortOrder = order;
            Invalidate();
        }

        public HitTestInfo HitTest(int x, int y)
        {
            int row = -1, col = -1;
            int cx = -_hBar.Value;
            foreach (Column c in Cols)
            {
                if (!c.Visible) continue;
                if (x >= cx && x < cx + c.Width) { col = c.Index; break; }
                cx += c.Width;
            }
            int ry = 0;
            for (int r = 0; r < Rows.Fixed && r < Rows.Count; r++)
            {
                if (y >= ry && y < ry + Rows[r].HeightDisplay) return new HitTestInfo(r, col);
                ry += Rows[r].HeightDisplay;
            }
            ry -= _vBar.Value;
            foreach (int r in ScrollRows())
            {
                if (y >= ry && y < ry + Rows[r].HeightDisplay && ry + Rows[r].HeightDisplay > FixedHeight) { row = r; break; }
                ry += Rows[r].HeightDisplay;
            }
            return new HitTestInfo(row, col);
        }

        internal int FixedHeight
        {
            get { int h = 0; for (int r = 0; r < Rows.Fixed && r < Rows.Count; r++) h += Rows[r].HeightDisplay; return h; }
        }

        /// <summary>The rows below the fixed ones that are shown: visible, and with no collapsed node above them.</summary>
        internal IEnumerable<int> ScrollRows()
        {
            int hideBelow = int.MaxValue;
            for (int r = Rows.Fixed; r < Rows.Count; r++)
            {
                Row row = Rows[r];
                if (row.IsNode && row.Level <= hideBelow) hideBelow = int.MaxValue;
                if (hideBelow != int.MaxValue) continue;
                if (row.IsNode && row.Collapsed) hideBelow = row.Level;
                if (row.Visible) yield return r;
            }
        }

        private void AutoSizeCols()
        {
            using (Graphics g = CreateGraphics())
                foreach (Column c in Cols)
                {
                    if (c.Index < Cols.Fixed || c.DataType == typeof(bool)) continue;
                    int w = TextRenderer.MeasureText(g, c.Caption, Font).Width;
                    for (int r = 0; r < Rows.Count && r < 500; r++)
                        w = Math.Max(w, TextRenderer.MeasureText(g, Convert.ToString(Rows[r][c.Index]), Font).Width);
                    c.Width = Math.Min(w + 24, 400);
                }
        }

        private void UpdateScrollBars()
        {
            int contentH = 0, contentW = 0;
            foreach (int r in ScrollRows()) contentH += Rows[r].HeightDisplay;
            foreach (Column c in Cols) contentW += c.WidthDisplay;
            int viewH = ClientSize.Height - FixedHeight - (_hBar.Visible ? _hBar.Height : 0);
            int viewW = ClientSize.Width - (_vBar.Visible ? _vBar.Width : 0);
            _vBar.Visible = (ScrollBars & ScrollBars.Vertical) != 0 && contentH > viewH;
            _hBar.Visible = (ScrollBars & ScrollBars.Horizontal) != 0 && contentW > viewW;
            _vBar.Maximum = Math.Max(0, contentH);
            _vBar.LargeChange = Math.Max(1, viewH);
            _vBar.SmallChange = Rows.DefaultSize;
            _hBar.Maximum = Math.Max(0, contentW);
            _hBar.LargeChange = Math.Max(1, viewW);
            if (!_vBar.Visible) _vBar.Value = 0;
            if (!_hBar.Visible) _hBar.Value = 0;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            UpdateScrollBars();
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            int y = FixedHeight - _vBar.Value;
            g.SetClip(new Rectangle(0, FixedHeight, ClientSize.Width, ClientSize.Height - FixedHeight));
            foreach (int r in ScrollRows())
            {
                if (y > ClientSize.Height) break;
                if (y + Rows[r].HeightDisplay > FixedHeight) PaintRow(g, r, y);
                y += Rows[r].HeightDisplay;
            }
            g.ResetClip();
            y = 0;
            for (int r = 0; r < Rows.Fixed && r < Rows.Count; r++) { PaintRow(g, r, y); y += Rows[r].HeightDisplay; }
            if (BorderStyle != Util.BaseControls.BorderStyleEnum.None)
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }

        private void PaintRow(Graphics g, int r, int y)
        {
            Row row = Rows[r];
            bool isFixedRow = r < Rows.Fixed;
            int x = -_hBar.Value;
            foreach (Column c in Cols)
            {
                if (!c.Visible) continue;
                var rect = new Rectangle(x, y, c.Width, row.HeightDisplay);
                x += c.Width;
                if (rect.Right < 0 || rect.Left > ClientSize.Width) continue;
                bool isFixed = isFixedRow || c.Index < Cols.Fixed;
                bool selected = !isFixed && r == _row && (SelectionMode == SelectionModeEnum.Row || c.Index == _col || SelectionMode == SelectionModeEnum.ListBox);
                g.FillRectangle(isFixed ? SystemBrushes.Control : selected ? SystemBrushes.Highlight : SystemBrushes.Window, rect);
                g.DrawRectangle(SystemPens.ControlLight, rect);
                Rectangle text = rect;
                if (!isFixedRow && c.Index == Tree.Column && row.IsNode)
                {
                    int indent = Math.Max(0, row.Level - 1) * 14;
                    if (row.Node.Children > 0)
                        g.DrawString(row.Collapsed ? "+" : "-", Font, SystemBrushes.ControlText, text.X + indent + 1, text.Y + 2);
                    text.X += indent + 12; text.Width -= indent + 12;
                }
                if (!isFixedRow && (c.DataType == typeof(bool) || GetCellCheck(r, c.Index) != CheckEnum.None))
                {
                    CheckEnum state = CheckState(r, c.Index);
                    var box = new Rectangle(text.X + 2, text.Y + (text.Height - 13) / 2, 13, 13);
                    ControlPaint.DrawCheckBox(g, box, state == CheckEnum.Checked ? ButtonState.Checked | ButtonState.Flat
                        : state == CheckEnum.Grayed ? ButtonState.Checked | ButtonState.Inactive | ButtonState.Flat : ButtonState.Flat);
                    text.X += 17; text.Width -= 17;
                    if (c.DataType == typeof(bool)) continue;
                }
                string s = isFixedRow && row[c.Index] == null ? c.Caption : Convert.ToString(row[c.Index]);
                Color fore = selected ? SystemColors.HighlightText : ForeColor;
                if (isFixedRow && c.Index == _sortCol) s += (_sortOrder & SortFlags.Descending) != 0 ? " \u25BC" : " \u25B2";
                if (isFixedRow && AllowFiltering && c.AllowFiltering != C1FlexGrid.AllowFilteringNone && c.Index >= Cols.Fixed)
                {
                    var btn = new Rectangle(rect.Right - FilterButtonWidth, rect.Y + 1, FilterButtonWidth - 1, rect.Height - 2);
                    Image glyph = Glyphs[GlyphEnum.FilteredColumn];
                    bool filtered = c.ActiveFilter != null && c.ActiveFilter.IsActive;
                    ControlPaint.DrawComboButton(g, btn, filtered ? ButtonState.Pushed : ButtonState.Flat);
                    if (filtered)
                    {
                        g.FillRectangle(Brushes.SteelBlue, btn.X + 3, btn.Bottom - 4, btn.Width - 6, 2);
                        if (glyph != null) g.DrawImage(glyph, btn.X, btn.Y + (btn.Height - Math.Min(glyph.Height, btn.Height)) / 2, Math.Min(glyph.Width, btn.Width), Math.Min(glyph.Height, btn.Height));
                    }
                    text.Width -= FilterButtonWidth;
                }
                TextRenderer.DrawText(g, s, Font, text, fore, TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            }
        }

        internal const global::C1.Win.C1FlexGrid.AllowFiltering AllowFilteringNone = global::C1.Win.C1FlexGrid.AllowFiltering.None;

        /// <summary>Check state of a cell: the cell check if one is set, else the Boolean value (DBNull or Nothing is grayed).</summary>
        private CheckEnum CheckState(int r, int c)
        {
            CheckEnum state = GetCellCheck(r, c);
            if (state != CheckEnum.None) return state;
            object v = Rows[r][c];
            if (v == null || v is DBNull) return CheckEnum.Grayed;
            return Convert.ToBoolean(v) ? CheckEnum.Checked : CheckEnum.Unchecked;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            HitTestInfo hit = HitTest(e.X, e.Y);
            MouseRow = hit.Row; MouseCol = hit.Column;
            base.OnMouseMove(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if (_vBar.Visible) ScrollPosition = new Point(ScrollPosition.X, ScrollPosition.Y + e.Delta / 120 * Rows.DefaultSize * 3);
            base.OnMouseWheel(e);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            HitTestInfo hit = HitTest(e.X, e.Y);
            MouseRow = hit.Row; MouseCol = hit.Column;
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left || hit.Row < 0 || hit.Column < 0) return;
            Column col = Cols[hit.Column];
            if (hit.Row < Rows.Fixed)
            {
                bool onFilter = AllowFiltering && col.AllowFiltering != AllowFilteringNone && e.X > -_hBar.Value + col.Left + col.Width - FilterButtonWidth;
                // Clicking the filter button does nothing in this stub, whereas C1FlexGrid opens
                // the column's filter editor there.
                if (onFilter || AllowSorting == AllowSortingEnum.None || hit.Column < Cols.Fixed) return;
                var args = new SortColEventArgs(hit.Column, _sortCol == hit.Column && (_sortOrder & SortFlags.Ascending) != 0 ? SortFlags.Descending : SortFlags.Ascending);
                BeforeSort?.Invoke(this, args);
                if (!args.Handled) Sort(args.Order, hit.Column);
                return;
            }
            Row row = Rows[hit.Row];
            int left = -_hBar.Value + col.Left;
            if (hit.Column == Tree.Column && row.IsNode)
            {
                int indent = Math.Max(0, row.Level - 1) * 14;
                if (e.X < left + indent + 12) { row.Node.Collapsed = !row.Collapsed; return; }
                left += indent + 12;
            }
            Row = hit.Row;
            Col = hit.Column;
            bool isCheck = col.DataType == typeof(bool) || GetCellCheck(hit.Row, hit.Column) != CheckEnum.None;
            if (isCheck && AllowEditing && col.AllowEditing && e.X < left + 20)
            {
                bool check = CheckState(hit.Row, hit.Column) != CheckEnum.Checked;
                if (GetCellCheck(hit.Row, hit.Column) != CheckEnum.None)
                    SetCellCheck(hit.Row, hit.Column, check ? CheckEnum.Checked : CheckEnum.Unchecked);
                else
                    row[hit.Column] = check;
                CellChecked?.Invoke(this, new RowColEventArgs(hit.Row, hit.Column));
                Invalidate();
            }
        }

        protected override bool IsInputKey(Keys keyData)
        {
            return keyData == Keys.Up || keyData == Keys.Down || base.IsInputKey(keyData);
        }

        /// <summary>
        /// In this stub only Up and Down move the current row, one shown row at a time, whereas
        /// C1FlexGrid also navigates with Left, Right, Page Up, Page Down, Home and End.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            var shown = new List<int>(ScrollRows());
            int i = shown.IndexOf(_row);
            if (e.KeyCode == Keys.Down && i + 1 < shown.Count) Row = shown[i + 1];
            if (e.KeyCode == Keys.Up && i > 0) Row = shown[i - 1];
            base.OnKeyDown(e);
        }
    }

    public delegate void SortColEventHandler(object sender, SortColEventArgs e);
    public delegate void RowColEventHandler(object sender, RowColEventArgs e);

    public class GridGlyphs
    {
        private readonly C1FlexGrid _grid;
        private readonly Dictionary<GlyphEnum, Image> _images = new Dictionary<GlyphEnum, Image>();
        internal GridGlyphs(C1FlexGrid grid) { _grid = grid; }
        public Image this[GlyphEnum glyph]
        {
            // A glyph that was never assigned gives null in this stub, and painting uses only
            // FilteredColumn, drawing sort arrows as text. C1FlexGrid supplies built-in images for
            // its glyphs.
            get { Image i; return _images.TryGetValue(glyph, out i) ? i : null; }
            set { _images[glyph] = value; _grid.Invalidate(); }
        }
    }

    public class GridTree
    {
        private readonly C1FlexGrid _grid;
        internal GridTree(C1FlexGrid grid) { _grid = grid; }
        public int Column { get; set; } = -1;

        /// <summary>Expands the nodes above the given level and collapses the nodes at it and below.</summary>
        public void Show(int level)
        {
            foreach (Row row in _grid.Rows)
                if (row.IsNode) row.Collapsed = row.Level >= level;
            _grid.Invalidate();
        }
    }

    public abstract class RowCol
    {
        internal readonly C1FlexGrid Grid;
        private bool _visible = true;
        internal RowCol(C1FlexGrid grid) { Grid = grid; }
        public int Index { get; internal set; }
        public object UserData { get; set; }
        public Type DataType { get; set; }
        public bool AllowEditing { get; set; } = true;
        public bool Visible { get { return _visible; } set { _visible = value; Grid.Invalidate(); } }
    }

    public class Row : RowCol
    {
        internal DataRow DataRow;
        internal readonly Dictionary<int, object> Cells = new Dictionary<int, object>();
        internal readonly Dictionary<int, CheckEnum> Checks = new Dictionary<int, CheckEnum>();
        internal bool IsNode;
        internal int Level;
        internal bool Collapsed;
        internal Row(C1FlexGrid grid) : base(grid) { }

        public int Height { get; set; } = -1;
        public int HeightDisplay { get { return Visible ? (Height < 0 ? Grid.Rows.DefaultSize : Height) : 0; } }
        public Node Node { get { return new Node(this); } }

        /// <summary>Cell value; for a bound row the data row's field (Nothing is stored as DBNull), for a header row the column caption.</summary>
        public object this[int col]
        {
            get
            {
                object v;
                int d = Grid.Cols.DataIndex(col);
                if (DataRow != null && d >= 0 && d < DataRow.Table.Columns.Count) return DataRow[d];
                if (Cells.TryGetValue(col, out v)) return v;
                return Index < Grid.Rows.Fixed && col < Grid.Cols.Count ? (object)Grid.Cols[col].Caption : null;
            }
            set
            {
                int d = Grid.Cols.DataIndex(col);
                if (DataRow != null && d >= 0 && d < DataRow.Table.Columns.Count) DataRow[d] = value ?? DBNull.Value;
                else Cells[col] = value;
                Grid.Invalidate();
            }
        }

        public object this[string colName] { get { return this[Grid.Cols[colName].Index]; } set { this[Grid.Cols[colName].Index] = value; } }
    }

    public class Column : RowCol
    {
        private string _caption = "";
        private int _width = -1;
        internal Column(C1FlexGrid grid) : base(grid) { }
        public string Name { get; set; } = "";
        public string Caption { get { return _caption; } set { _caption = value ?? ""; Grid.Invalidate(); } }
        /// <summary>Width in pixels; a negative value stands for the default (17 for a fixed column, else 100).</summary>
        public int Width { get { return _width >= 0 ? _width : Index < Grid.Cols.Fixed ? 17 : 100; } set { _width = value < 0 ? -1 : value; Grid.Invalidate(); } }
        public int WidthDisplay { get { return Visible ? Width : 0; } }
        /// <summary>Left edge of the column in the unscrolled grid.</summary>
        public int Left { get { int x = 0; foreach (Column c in Grid.Cols) { if (c == this) break; x += c.WidthDisplay; } return x; } }
        public bool AllowResizing { get; set; } = true;
        public bool AllowDragging { get; set; } = true;
        /// <summary>Position in the bound data table, fixed at the first move (-1: the column's own position).</summary>
        internal int DataPosition = -1;
        /// <summary>Moves the column, with its cells, to another position.</summary>
        public void Move(int index) { Grid.Cols.MoveColumn(this, index); }
        public AllowFiltering AllowFiltering { get; set; } = AllowFiltering.Default;
        public IC1ColumnFilter Filter { get { return _filter; } set { _filter = value; Grid.Invalidate(); } }
        private IC1ColumnFilter _filter;
        /// <summary>The filter the column uses, or Nothing where filtering is off for it.</summary>
        public IC1ColumnFilter ActiveFilter { get { return AllowFiltering == AllowFiltering.None ? null : Filter; } }
    }

    public class Node
    {
        private readonly Row _row;
        internal Node(Row row) { _row = row; }
        private RowCollection Rows { get { return _row.Grid.Rows; } }

        public Row Row { get { return _row; } }
        public int Level { get { return _row.Level; } }
        public bool Collapsed { get { return _row.Collapsed; } set { _row.Collapsed = value; _row.Grid.Invalidate(); } }

        public CheckEnum Checked
        {
            get { return _row.Grid.GetCellCheck(_row.Index, _row.Grid.Tree.Column); }
            set { _row.Grid.SetCellCheck(_row.Index, _row.Grid.Tree.Column, value); }
        }

        /// <summary>The nearest node above with a lower level, or Nothing.</summary>
        public Node Parent
        {
            get
            {
                for (int r = _row.Index - 1; r >= 0; r--)
                    if (Rows[r].IsNode && Rows[r].Level < Level) return Rows[r].Node;
                return null;
            }
        }

        /// <summary>The next node with the same level under the same parent, or Nothing.</summary>
        public Node NextNode
        {
            get
            {
                for (int r = _row.Index + 1; r < Rows.Count; r++)
                {
                    if (!Rows[r].IsNode) continue;
                    if (Rows[r].Level < Level) return null;
                    if (Rows[r].Level == Level) return Rows[r].Node;
                }
                return null;
            }
        }

        /// <summary>The first node with the same level under the same parent.</summary>
        public Node FirstSibling
        {
            get
            {
                Row first = _row;
                for (int r = _row.Index - 1; r >= 0; r--)
                {
                    if (!Rows[r].IsNode) continue;
                    if (Rows[r].Level < Level) break;
                    if (Rows[r].Level == Level) first = Rows[r];
                }
                return first.Node;
            }
        }

        /// <summary>The direct child nodes.</summary>
        public Node[] Nodes
        {
            get
            {
                var list = new List<Node>();
                for (int r = _row.Index + 1; r < Rows.Count && (!Rows[r].IsNode || Rows[r].Level > Level); r++)
                    if (Rows[r].IsNode && Rows[r].Node.Parent.Row == _row) list.Add(Rows[r].Node);
                return list.ToArray();
            }
        }

        public int Children { get { return Nodes.Length; } }

        public override bool Equals(object obj) { return obj is Node && ((Node)obj)._row == _row; }
        public override int GetHashCode() { return _row.GetHashCode(); }
    }

    public class RowCollection : IEnumerable
    {
        private readonly C1FlexGrid _grid;
        private readonly List<Row> _rows = new List<Row>();
        private int _fixed = 1;
        internal RowCollection(C1FlexGrid grid) { _grid = grid; }

        public int DefaultSize { get; set; } = 17;
        public int Fixed { get { return _fixed; } set { _fixed = value; _grid.Invalidate(); } }
        public Row this[int index] { get { return _rows[index]; } }

        public int Count
        {
            get { return _rows.Count; }
            set
            {
                while (_rows.Count < value) _rows.Add(new Row(_grid));
                if (_rows.Count > value) _rows.RemoveRange(value, _rows.Count - value);
                Renumber();
            }
        }

        public Row Add() { Count = _rows.Count + 1; return _rows[_rows.Count - 1]; }
        internal void AddRow(Row row) { _rows.Add(row); row.Index = _rows.Count - 1; }

        /// <summary>Inserts an outline node row at index with the given level.</summary>
        public Node InsertNode(int index, int level)
        {
            var row = new Row(_grid) { IsNode = true, Level = level };
            _rows.Insert(index, row);
            Renumber();
            return row.Node;
        }

        internal void SortRows(int col, bool descending)
        {
            if (_rows.Count <= _fixed) return;
            List<Row> data = _rows.GetRange(_fixed, _rows.Count - _fixed);
            var keyed = new List<KeyValuePair<int, Row>>();
            for (int i = 0; i < data.Count; i++) keyed.Add(new KeyValuePair<int, Row>(i, data[i]));
            keyed.Sort((a, b) =>
            {
                int c = Compare(a.Value[col], b.Value[col]);
                if (descending) c = -c;
                return c != 0 ? c : a.Key.CompareTo(b.Key);
            });
            for (int i = 0; i < keyed.Count; i++) _rows[_fixed + i] = keyed[i].Value;
            Renumber();
        }

        private static int Compare(object a, object b)
        {
            bool na = a == null || a is DBNull, nb = b == null || b is DBNull;
            if (na || nb) return na == nb ? 0 : na ? -1 : 1;
            if (a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }

        private void Renumber()
        {
            for (int i = 0; i < _rows.Count; i++) _rows[i].Index = i;
            _grid.Invalidate();
        }

        public IEnumerator GetEnumerator() { return _rows.ToArray().GetEnumerator(); }
    }

    /// <summary>A named cell style; its font falls back to the grid's font.</summary>
    public class CellStyle
    {
        private readonly C1FlexGrid _grid;
        private Font _font;
        internal CellStyle(C1FlexGrid grid, string name) { _grid = grid; Name = name; }
        public string Name { get; }
        public Font Font { get { return _font ?? _grid.Font; } set { _font = value; _grid.Invalidate(); } }
    }

    /// <summary>The grid's styles: Normal for the cells, Fixed for the fixed rows and columns.</summary>
    public class CellStyleCollection
    {
        private readonly List<CellStyle> _styles = new List<CellStyle>();
        /// <summary>
        /// This stub has only the Normal and Fixed styles, and painting ignores their fonts and
        /// uses the grid's Font. C1FlexGrid has further built-in styles, such as Alternate and
        /// Highlight, and draws cells with its styles.
        /// </summary>
        internal CellStyleCollection(C1FlexGrid grid) { _styles.Add(new CellStyle(grid, "Normal")); _styles.Add(new CellStyle(grid, "Fixed")); }
        public int Count { get { return _styles.Count; } }
        public CellStyle this[int index] { get { return _styles[index]; } }
        public CellStyle this[string name] { get { return _styles.Find(c => c.Name == name); } }
    }

    public class ColumnCollection : IEnumerable
    {
        private readonly C1FlexGrid _grid;
        private readonly List<Column> _cols = new List<Column>();
        internal ColumnCollection(C1FlexGrid grid) { _grid = grid; }

        public int Fixed { get; set; } = 1;

        public int Count
        {
            get { return _cols.Count; }
            set
            {
                while (_cols.Count < value) _cols.Add(new Column(_grid) { Index = _cols.Count });
                if (_cols.Count > value) _cols.RemoveRange(value, _cols.Count - value);
                _grid.Invalidate();
            }
        }

        public Column this[int index] { get { return _cols[index]; } }

        /// <summary>The column with this name (ignoring case), or Nothing.</summary>
        public Column this[string name]
        {
            get { return _cols.Find(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)); }
        }

        public bool Contains(string name) { return this[name] != null; }

        internal void Clear(int keep) { if (_cols.Count > keep) _cols.RemoveRange(keep, _cols.Count - keep); while (_cols.Count < keep) Count = keep; }
        internal void AddColumn(Column col) { col.Index = _cols.Count; _cols.Add(col); }

        /// <summary>The data-table position of a column, or -1 for a fixed or unbound one.</summary>
        internal int DataIndex(int col)
        {
            if (col < Fixed || col >= _cols.Count) return col - Fixed;
            return _cols[col].DataPosition >= 0 ? _cols[col].DataPosition : col - Fixed;
        }

        internal void MoveColumn(Column col, int index)
        {
            int from = col.Index;
            foreach (Column c in _cols) if (c.DataPosition < 0 && c.Index >= Fixed) c.DataPosition = c.Index - Fixed;
            _cols.RemoveAt(from);
            _cols.Insert(index, col);
            for (int i = 0; i < _cols.Count; i++) _cols[i].Index = i;
            foreach (Row r in _grid.Rows)
            {
                var alt = new Dictionary<int, object>(r.Cells);
                r.Cells.Clear();
                foreach (var kv in alt)
                {
                    int k = kv.Key == from ? index : kv.Key;
                    if (kv.Key != from && from < index && kv.Key > from && kv.Key <= index) k = kv.Key - 1;
                    if (kv.Key != from && from > index && kv.Key >= index && kv.Key < from) k = kv.Key + 1;
                    r.Cells[k] = kv.Value;
                }
            }
            _grid.Invalidate();
        }

        public IEnumerator GetEnumerator() { return _cols.ToArray().GetEnumerator(); }
    }
}

namespace C1.Win.C1FlexGrid.Util.BaseControls
{
    public enum BorderStyleEnum { None, FixedSingle, Fixed3D, Light3D, XpThemes }
}
