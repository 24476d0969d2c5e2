// Stand-in for the MSHFlexGrid ActiveX grid (AxMSHierarchicalFlexGridLib.AxMSHFlexGrid): a WinForms control on DataGridView.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace AxMSHierarchicalFlexGridLib
{
    /// <summary>
    /// Holds the DataGridView and the column widths; a separate class because VB sees each C#
    /// indexer name (ColWidth here, TextMatrix in the grid) as a parameterised property, and one
    /// class can carry only one indexer name.
    /// </summary>
    public abstract class AxMSHFlexGridBase : UserControl
    {
        /// <summary>Twips per pixel at 96 DPI.</summary>
        protected const int TwipsPerPixel = 15;

        internal readonly DataGridView Grid;

        protected AxMSHFlexGridBase()
        {
            Grid = new DataGridView
            {
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeColumns = false,
                AllowUserToResizeRows = false,
                ColumnHeadersVisible = false,
                RowHeadersVisible = false,
                ReadOnly = true,
                MultiSelect = false,
                SelectionMode = DataGridViewSelectionMode.CellSelect,
            };
            Controls.Add(Grid);
        }

        /// <summary>Width of a column in twips; 0 hides the column.</summary>
        [IndexerName("ColWidth")]
        public int this[int col]
        {
            get
            {
                DataGridViewColumn c = Grid.Columns[col];
                if (!c.Visible) return 0;
                // The width last set in twips, unless the user has resized the column since.
                if (c.Tag is int && Math.Max(c.MinimumWidth, (int)c.Tag / TwipsPerPixel) == c.Width) return (int)c.Tag;
                return c.Width * TwipsPerPixel;
            }
            set
            {
                DataGridViewColumn c = Grid.Columns[col];
                // A negative width hides the column here, just as 0 does, while the MSHFlexGrid
                // takes a ColWidth of -1 as a reset to the column's default width.
                if (value <= 0)
                {
                    c.Visible = false;
                }
                else
                {
                    c.Width = Math.Max(c.MinimumWidth, value / TwipsPerPixel);
                    c.Tag = value;
                    c.Visible = true;
                }
            }
        }
    }

    /// <summary>
    /// The grid: Rows x Cols text cells, row 0 and column 0 fixed (shaded), a current cell
    /// (Row, Col) that the Cell* members act on.
    /// </summary>
    public class AxMSHFlexGrid : AxMSHFlexGridBase, ISupportInitialize
    {
        private int _row;
        private int _col;
        private bool _syncing;
        private object _dataSource;
        private MSHierarchicalFlexGridLib.AllowUserResizeSettings _allowUserResizing;

        public event EventHandler RowColChange;
        public event EventHandler SelChange;
        public event EventHandler DblClick;
        public event EventHandler ClickEvent;
        public new event EventHandler Scroll;

        public AxMSHFlexGrid()
        {
            Cols = 2;
            Rows = 2;
            _row = 1;
            _col = 1;
            Grid.CurrentCellChanged += (s, e) =>
            {
                if (_syncing || Grid.CurrentCell == null) return;
                _row = Grid.CurrentCell.RowIndex;
                _col = Grid.CurrentCell.ColumnIndex;
                OnRowColChange();
                if (SelChange != null) SelChange(this, EventArgs.Empty);
            };
            Grid.CellClick += (s, e) => { if (ClickEvent != null) ClickEvent(this, EventArgs.Empty); };
            Grid.CellDoubleClick += (s, e) => { if (DblClick != null) DblClick(this, EventArgs.Empty); };
            Grid.Scroll += (s, e) => { if (Scroll != null) Scroll(this, EventArgs.Empty); };
            Grid.Enter += (s, e) => OnEnter(e);
            // The ERA wizard's post marks, Chr(253) and Chr(168), are check boxes in the Wingdings font the
            // grid's property bag sets; shown here as the same boxes.
            Grid.CellFormatting += (s, e) =>
            {
                string v = e.Value as string;
                if (v == "\u00FD") { e.Value = "\u2611"; e.FormattingApplied = true; }
                else if (v == "\u00A8") { e.Value = "\u2610"; e.FormattingApplied = true; }
            };
        }

        public void BeginInit() { }

        public void EndInit() { }

        /// <summary>The ActiveX property bag from the designer; the stand-in has nothing to read from it.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>Only "no data source" is supported.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object DataSource
        {
            get { return _dataSource; }
            set
            {
                // Any data source other than null throws here, whereas the MSHFlexGrid binds a
                // recordset and fills its rows and columns from it.
                if (value != null) throw new NotSupportedException("The stand-in grid binds no data source.");
                _dataSource = null;
            }
        }

        public MSHierarchicalFlexGridLib.AllowUserResizeSettings AllowUserResizing
        {
            get { return _allowUserResizing; }
            set
            {
                _allowUserResizing = value;
                Grid.AllowUserToResizeColumns = value == MSHierarchicalFlexGridLib.AllowUserResizeSettings.flexResizeColumns
                    || value == MSHierarchicalFlexGridLib.AllowUserResizeSettings.flexResizeBoth;
                Grid.AllowUserToResizeRows = value == MSHierarchicalFlexGridLib.AllowUserResizeSettings.flexResizeRows
                    || value == MSHierarchicalFlexGridLib.AllowUserResizeSettings.flexResizeBoth;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Cols
        {
            get { return Grid.ColumnCount; }
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException("value");
                while (Grid.ColumnCount < value)
                {
                    var c = new DataGridViewTextBoxColumn { SortMode = DataGridViewColumnSortMode.NotSortable };
                    if (Grid.ColumnCount == 0)
                    {
                        c.DefaultCellStyle.BackColor = SystemColors.Control;
                        c.Frozen = true;
                    }
                    Grid.Columns.Add(c);
                }
                while (Grid.ColumnCount > value) Grid.Columns.RemoveAt(Grid.ColumnCount - 1);
                ClampCurrent();
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Rows
        {
            get { return Grid.RowCount; }
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException("value");
                if (value > Grid.RowCount)
                {
                    int first = Grid.RowCount;
                    Grid.Rows.Add(value - Grid.RowCount);
                    if (first == 0 && Grid.RowCount > 0)
                    {
                        Grid.Rows[0].DefaultCellStyle.BackColor = SystemColors.Control;
                        Grid.Rows[0].Frozen = true;
                    }
                }
                while (Grid.RowCount > value) Grid.Rows.RemoveAt(Grid.RowCount - 1);
                ClampCurrent();
            }
        }

        /// <summary>Empties every cell's text, keeping Rows and Cols.</summary>
        public void Clear()
        {
            // Only the cell values are emptied here. Styles set through CellBackColor or
            // CellFontStrikeThrough stay on the cells, whereas the MSHFlexGrid's Clear also
            // removes cell formatting.
            foreach (DataGridViewRow r in Grid.Rows)
                foreach (DataGridViewCell c in r.Cells) c.Value = null;
        }

        /// <summary>Text of a cell, by row and column.</summary>
        [IndexerName("TextMatrix")]
        public string this[int row, int col]
        {
            get { return Convert.ToString(Grid[col, row].Value); }
            set { Grid[col, row].Value = value; }
        }

        public string get_TextMatrix(object row, object col) { return this[Convert.ToInt32(row), Convert.ToInt32(col)]; }

        public void set_TextMatrix(object row, object col, string text) { this[Convert.ToInt32(row), Convert.ToInt32(col)] = text; }

        public int get_ColWidth(object col) { return this[Convert.ToInt32(col)]; }

        public void set_ColWidth(object col, int width) { this[Convert.ToInt32(col)] = width; }

        /// <summary>Current row.</summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Row
        {
            get { return _row; }
            set { SetCurrent(value, _col); }
        }

        /// <summary>Current column.</summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Col
        {
            get { return _col; }
            set { SetCurrent(_row, value); }
        }

        /// <summary>Text of the current cell.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get { return this[_row, _col]; }
            set { this[_row, _col] = value; }
        }

        private DataGridViewCell CurrentCell { get { return Grid[_col, _row]; } }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Color CellBackColor
        {
            get { return CurrentCell.InheritedStyle.BackColor; }
            set { CurrentCell.Style.BackColor = value; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool CellFontStrikeThrough
        {
            get { Font f = CurrentCell.InheritedStyle.Font; return f != null && f.Strikeout; }
            set
            {
                Font f = CurrentCell.InheritedStyle.Font ?? Grid.Font;
                CurrentCell.Style.Font = new Font(f, value ? f.Style | FontStyle.Strikeout : f.Style & ~FontStyle.Strikeout);
            }
        }

        /// <summary>Left of the current cell in twips, from the grid's left edge.</summary>
        [Browsable(false)]
        public int CellLeft { get { return CellRectangle.Left * TwipsPerPixel; } }

        [Browsable(false)]
        public int CellTop { get { return CellRectangle.Top * TwipsPerPixel; } }

        [Browsable(false)]
        public int CellWidth { get { return CellRectangle.Width * TwipsPerPixel; } }

        [Browsable(false)]
        public int CellHeight { get { return CellRectangle.Height * TwipsPerPixel; } }

        private Rectangle CellRectangle
        {
            get
            {
                Rectangle r = Grid.GetCellDisplayRectangle(_col, _row, false);
                return new Rectangle(r.Left + Grid.Left, r.Top + Grid.Top, r.Width, r.Height);
            }
        }

        private void SetCurrent(int row, int col)
        {
            if (row < 0 || row >= Grid.RowCount) throw new ArgumentOutOfRangeException("row", "Subscript out of range");
            if (col < 0 || col >= Grid.ColumnCount) throw new ArgumentOutOfRangeException("col", "Subscript out of range");
            if (row == _row && col == _col) return;
            _row = row;
            _col = col;
            SyncGridCurrentCell();
            OnRowColChange();
        }

        private void ClampCurrent()
        {
            _row = Math.Max(0, Math.Min(_row, Grid.RowCount - 1));
            _col = Math.Max(0, Math.Min(_col, Grid.ColumnCount - 1));
        }

        /// <summary>Shows the current cell in the DataGridView where it can be shown (a hidden column cannot).</summary>
        private void SyncGridCurrentCell()
        {
            if (!Grid.Columns[_col].Visible || !Grid.Rows[_row].Visible) return;
            _syncing = true;
            try { Grid.CurrentCell = Grid[_col, _row]; }
            catch (InvalidOperationException) { }
            finally { _syncing = false; }
        }

        protected virtual void OnRowColChange()
        {
            if (RowColChange != null) RowColChange(this, EventArgs.Empty);
        }
    }
}
namespace MSHierarchicalFlexGridLib
{
    public enum AllowUserResizeSettings { flexResizeNone = 0, flexResizeColumns = 1, flexResizeRows = 2, flexResizeBoth = 3 }
}
