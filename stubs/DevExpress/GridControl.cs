// Stand-in for the outside DevExpress grid library: the grid control and its view. The view
// shows the control's DataTable through a WinForms DataGridView: its columns by VisibleIndex,
// rows filtered by the columns' FilterInfo, sorted, grouped by GroupIndex with group summaries,
// and styled by the FormatConditions. Row handles are indexes into the shown data rows; group
// rows have negative handles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid
{
    public class GridControl : UserControl, ISupportInitialize
    {
        private object _dataSource;
        private GridView _mainView;
        private int _updates;
        internal readonly DataGridView Grid = new DataGridView();
        internal readonly FlowLayoutPanel GroupPanel = new FlowLayoutPanel();

        public GridControl()
        {
            Grid.Dock = DockStyle.Fill;
            Grid.AllowUserToAddRows = false;
            Grid.AllowUserToDeleteRows = false;
            Grid.ReadOnly = true;
            Grid.RowHeadersVisible = false;
            Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            GroupPanel.Dock = DockStyle.Top;
            GroupPanel.Height = 24;
            GroupPanel.AllowDrop = true;
            Controls.Add(Grid);
            Controls.Add(GroupPanel);
        }

        public ViewStyleCollection Styles { get; } = new ViewStyleCollection();
        public bool SmoothDrawing { get; set; }
        public DevExpress.XtraEditors.Repository.PersistentRepository EditorsRepository { get; set; }

        public object DataSource
        {
            get { return _dataSource; }
            set
            {
                DataTable old = _dataSource as DataTable;
                if (old != null)
                {
                    old.RowChanged -= TableChanged;
                    old.RowDeleted -= TableChanged;
                    old.TableCleared -= TableCleared;
                }
                _dataSource = value;
                DataTable table = value as DataTable;
                if (table != null)
                {
                    table.RowChanged += TableChanged;
                    table.RowDeleted += TableChanged;
                    table.TableCleared += TableCleared;
                }
                RefreshData();
            }
        }

        public GridView MainView
        {
            get { return _mainView; }
            set
            {
                _mainView = value;
                if (value != null)
                    value.Attach(this);
            }
        }

        public GridView DefaultView
        {
            get
            {
                if (_mainView == null)
                    MainView = new GridView();
                return _mainView;
            }
        }

        public void BeginUpdate() { _updates++; }

        public void EndUpdate()
        {
            if (_updates > 0)
                _updates--;
            RefreshData();
        }

        public void BeginInit() { BeginUpdate(); }

        public void EndInit() { EndUpdate(); }

        internal DataTable Table { get { return _dataSource as DataTable; } }

        internal bool Updating { get { return _updates > 0; } }

        internal void RefreshData()
        {
            if (_mainView != null)
                _mainView.LayoutChanged();
        }

        private void TableChanged(object sender, DataRowChangeEventArgs e) { RefreshData(); }

        private void TableCleared(object sender, DataTableClearEventArgs e) { RefreshData(); }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class RowCellAlignmentEventArgs : EventArgs
    {
        public RowCellAlignmentEventArgs(int rowHandle, GridColumn column, HorzAlignment alignment)
        {
            RowHandle = rowHandle;
            Column = column;
            HorzAlignment = alignment;
        }

        public int RowHandle { get; private set; }
        public GridColumn Column { get; private set; }
        public HorzAlignment HorzAlignment { get; set; }
    }

    public delegate void RowCellAlignmentEventHandler(object sender, RowCellAlignmentEventArgs e);

    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prevFocusedRowHandle, int focusedRowHandle)
        {
            PrevFocusedRowHandle = prevFocusedRowHandle;
            FocusedRowHandle = focusedRowHandle;
        }

        public int PrevFocusedRowHandle { get; private set; }
        public int FocusedRowHandle { get; private set; }
    }

    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);

    public class ColumnView : Component
    {
        protected GridControl GridControl;

        public ColumnView() { Columns = new GridColumnCollection(this); }

        public GridColumnCollection Columns { get; private set; }

        /// <summary>One column for each column of the DataTable, in its order.</summary>
        public void PopulateColumns()
        {
            Columns.Clear();
            DataTable table = GridControl == null ? null : GridControl.Table;
            if (table == null)
                return;
            foreach (DataColumn c in table.Columns)
                Columns.Add(new GridColumn { Name = c.ColumnName, FieldName = c.ColumnName, Caption = c.Caption, VisibleIndex = c.Ordinal });
        }

        internal virtual void LayoutChanged() { }

        internal virtual int ColumnWidth(GridColumn column, int width) { return width; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public class GridHitInfo
    {
        public bool InRowCell { get; set; }
        public int RowHandle { get; set; }
        public GridColumn Column { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    [Flags]
    public enum ViewOptionsFlags
    {
        ShowColumnHeaders = 2,
        ShowGroupedColumnHeaders = 1,
        ShowCheckOrSelection = 4,
        DrawOddOrEvenRows = 8,
        EnableColumnHints = 16,
        RowStyle = 32,
        ShowGroupPanel = 64,
        AlignGroupRowsByColumnCaption = 128,
        ColumnAutoWidth = 256,
        ColumnViewInfoResizing = 512,
        ShowFilterMRU = 1024,
        ShowKeepSortedMenuItem = 2048
    }

    [Flags]
    public enum BehaviorOptionsFlags
    {
        AllowChangeBandParent = 1 << 0,
        AllowChangeBandVisibility = 1 << 1,
        AllowChangeColumnFilter = 1 << 2,
        AllowChangeColumnParent = 1 << 3,
        AllowChangeColumnSortGroupLayout = 1 << 4,
        AllowChangeColumnVisibility = 1 << 5,
        AllowDragDropReposition = 1 << 6,
        AllowDragDropSort = 1 << 7,
        AllowExpandCollapse = 1 << 8,
        AllowMoveColumnToDifferentBand = 1 << 9,
        AllowPan = 1 << 10,
        AllowRecursiveNodeChanges = 1 << 11,
        EnableDetailToolTip = 1 << 12,
        EnableFilterEditor = 1 << 13,
        MoveFocusAfterSort = 1 << 14,
        MoveFocusOnScrolling = 1 << 15,
        ProcessKeysInEditor = 1 << 16,
        UseEnterAsTab = 1 << 17
    }

    [Flags]
    public enum MenuOptionsFlags { None = 0 }

    public enum ViewBorderStyle { Default }

    public class GridView : ColumnView, ISupportInitialize
    {
        private class Node
        {
            public int Handle;
            public DataRow Row;
            public GridColumn GroupColumn;
            public object Value;
            public string Key;
            public List<Node> Children;
            public int Level;
            public bool IsGroup { get { return Children != null; } }
        }

        private ViewOptionsFlags _viewOptions = ViewOptionsFlags.ShowColumnHeaders;
        private readonly List<DataRow> _rows = new List<DataRow>();
        private readonly Dictionary<int, Node> _groups = new Dictionary<int, Node>();
        private readonly List<Node> _shown = new List<Node>();
        private readonly HashSet<string> _collapsed = new HashSet<string>();
        private int _focused = int.MinValue;
        private bool _building;

        public event MouseEventHandler MouseDown;
        public event RowCellAlignmentEventHandler RowCellDefaultAlignment;
        public event FocusedRowChangedEventHandler FocusedRowChanged;

        public BehaviorOptionsFlags BehaviorOptions { get; set; }
        public MenuOptionsFlags MenuOptions { get; set; }
        public ViewBorderStyle BorderStyle { get; set; }
        public string VertScrollTipFieldName { get; set; }
        public DevExpress.XtraEditors.Repository.RepositoryItem DefaultEdit { get; set; }
        public List<StyleFormatCondition> FormatConditions { get; } = new List<StyleFormatCondition>();
        public GroupSummaryCollection GroupSummary { get; } = new GroupSummaryCollection();
        /// <summary>Element name ("Row", "GroupRow", ...) to the name of the style it is drawn in.</summary>
        public Hashtable ViewStyles { get; } = new Hashtable();

        public ViewOptionsFlags ViewOptions
        {
            get { return _viewOptions; }
            set { _viewOptions = value; LayoutChanged(); }
        }

        public void BeginInit() { }

        public void EndInit() { LayoutChanged(); }

        internal void Attach(GridControl control)
        {
            GridControl = control;
            DataGridView grid = control.Grid;
            grid.MouseDown += (s, e) => { if (MouseDown != null) MouseDown(this, e); };
            grid.MouseUp += (s, e) =>
            {
                if (e.Button == MouseButtons.Right && control.ContextMenu != null)
                    control.ContextMenu.Show(grid, e.Location);
            };
            grid.CellClick += (s, e) =>
            {
                if (e.RowIndex >= 0 && e.ColumnIndex == 0 && IsGroupRow(HandleOf(e.RowIndex)))
                {
                    Node g = _groups[HandleOf(e.RowIndex)];
                    if (!_collapsed.Remove(g.Key))
                        _collapsed.Add(g.Key);
                    LayoutChanged();
                }
            };
            grid.ColumnHeaderMouseClick += (s, e) =>
            {
                if (e.Button != MouseButtons.Left)
                    return;
                GridColumn column = (GridColumn)grid.Columns[e.ColumnIndex].Tag;
                ColumnSortOrder order = column.SortOrder == ColumnSortOrder.Ascending ? ColumnSortOrder.Descending : ColumnSortOrder.Ascending;
                foreach (GridColumn c in Columns)
                    if (c != column && c.SortOrder != ColumnSortOrder.None)
                        c.SortOrder = ColumnSortOrder.None;
                column.SortOrder = order;
            };
            grid.CurrentCellChanged += (s, e) =>
            {
                if (_building || grid.CurrentRow == null)
                    return;
                int handle = HandleOf(grid.CurrentRow.Index);
                if (handle != _focused)
                {
                    int previous = _focused;
                    _focused = handle;
                    if (FocusedRowChanged != null)
                        FocusedRowChanged(this, new FocusedRowChangedEventArgs(previous, handle));
                }
            };
            // A column header dragged onto the group panel groups by that column; a click on a
            // grouped column's name there ungroups it.
            grid.CellMouseDown += (s, e) =>
            {
                if (e.RowIndex == -1 && e.ColumnIndex >= 0 && e.Button == MouseButtons.Left && (_viewOptions & ViewOptionsFlags.ShowGroupPanel) != 0)
                    grid.DoDragDrop(((GridColumn)grid.Columns[e.ColumnIndex].Tag).FieldName, DragDropEffects.Move);
            };
            control.GroupPanel.DragEnter += (s, e) => e.Effect = DragDropEffects.Move;
            control.GroupPanel.DragDrop += (s, e) =>
            {
                GridColumn column = Columns[(string)e.Data.GetData(typeof(string))];
                if (column != null && column.GroupIndex < 0)
                    column.GroupIndex = Columns.ToList().Max(c => c.GroupIndex) + 1;
            };
            LayoutChanged();
        }

        private int HandleOf(int shownIndex) { return (int)GridControl.Grid.Rows[shownIndex].Tag; }

        public int RowCount { get { return _shown.Count; } }

        public DataRow GetDataRow(int rowHandle)
        {
            return rowHandle >= 0 && rowHandle < _rows.Count ? _rows[rowHandle] : null;
        }

        public bool IsGroupRow(int rowHandle) { return _groups.ContainsKey(rowHandle); }

        public int GetChildRowCount(int rowHandle)
        {
            return IsGroupRow(rowHandle) ? _groups[rowHandle].Children.Count : 0;
        }

        public int GetChildRowHandle(int rowHandle, int childIndex)
        {
            return _groups[rowHandle].Children[childIndex].Handle;
        }

        public int[] GetSelectedRows()
        {
            return GridControl == null ? new int[0] :
                GridControl.Grid.SelectedRows.Cast<DataGridViewRow>().Select(r => (int)r.Tag).OrderBy(h => h).ToArray();
        }

        public GridHitInfo CalcHitInfo(Point point)
        {
            var info = new GridHitInfo { RowHandle = int.MinValue };
            if (GridControl == null)
                return info;
            DataGridView.HitTestInfo hit = GridControl.Grid.HitTest(point.X, point.Y);
            if (hit.Type == DataGridViewHitTestType.Cell)
            {
                info.InRowCell = true;
                info.RowHandle = HandleOf(hit.RowIndex);
                info.Column = (GridColumn)GridControl.Grid.Columns[hit.ColumnIndex].Tag;
            }
            return info;
        }

        public void ClearColumnsFilter()
        {
            foreach (GridColumn c in Columns)
                c.FilterInfo = null;
        }

        public void ClearSorting()
        {
            foreach (GridColumn c in Columns)
                c.SortOrder = ColumnSortOrder.None;
        }

        public void ClearGrouping()
        {
            foreach (GridColumn c in Columns)
                c.GroupIndex = -1;
        }

        public void BestFitColumns()
        {
            if (GridControl != null)
                GridControl.Grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells);
        }

        public void ExpandAllGroups()
        {
            _collapsed.Clear();
            LayoutChanged();
        }

        public void CollapseAllGroups()
        {
            foreach (Node g in _groups.Values)
                _collapsed.Add(g.Key);
            LayoutChanged();
        }

        internal override int ColumnWidth(GridColumn column, int width)
        {
            if (GridControl != null)
                foreach (DataGridViewColumn c in GridControl.Grid.Columns)
                    if (c.Tag == column)
                        return c.Width;
            return width;
        }

        private ViewStyle Style(string element)
        {
            string name = ViewStyles[element] as string ?? element;
            return GridControl.Styles[name];
        }

        private static void Apply(DataGridViewCellStyle target, ViewStyle style)
        {
            if (style == null)
                return;
            if ((style.Options & StyleOptions.UseBackColor) != 0 && !style.BackColor.IsEmpty)
                target.BackColor = style.BackColor;
            if ((style.Options & StyleOptions.UseForeColor) != 0 && !style.ForeColor.IsEmpty)
                target.ForeColor = style.ForeColor;
        }

        private static string Quote(string field) { return "[" + field.Replace("]", "\\]") + "]"; }

        /// <summary>Rebuilds the shown rows from the DataTable.</summary>
        internal override void LayoutChanged()
        {
            if (GridControl == null || _building || GridControl.Updating)
                return;
            _building = true;
            try
            {
                Build();
            }
            finally
            {
                _building = false;
            }
        }

        private void Build()
        {
            DataGridView grid = GridControl.Grid;
            List<GridColumn> all = Columns.ToList();
            List<GridColumn> grouped = all.Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex).ToList();
            List<GridColumn> visible = all.Where(c => c.VisibleIndex >= 0).OrderBy(c => c.VisibleIndex).ToList();

            _rows.Clear();
            _groups.Clear();
            _shown.Clear();
            DataTable table = GridControl.Table;
            if (table != null)
            {
                string filter = string.Join(" AND ", all.Where(c => !string.IsNullOrEmpty(c.FilterInfo.FilterString)).Select(c => "(" + c.FilterInfo.FilterString + ")"));
                string sort = string.Join(", ", grouped.Select(c => Quote(c.FieldName) + (c.SortOrder == ColumnSortOrder.Descending ? " DESC" : " ASC"))
                    .Concat(all.Where(c => c.GroupIndex < 0 && c.SortOrder != ColumnSortOrder.None)
                        .Select(c => Quote(c.FieldName) + (c.SortOrder == ColumnSortOrder.Descending ? " DESC" : " ASC"))));
                DataView view;
                try { view = new DataView(table, filter, sort, DataViewRowState.CurrentRows); }
                catch (Exception) { view = new DataView(table, "", sort, DataViewRowState.CurrentRows); }
                foreach (DataRowView r in view)
                    _rows.Add(r.Row);
            }
            var top = Group(Enumerable.Range(0, _rows.Count).ToList(), grouped, 0, "");
            Show(top);

            grid.SuspendLayout();
            if (!grid.Columns.Cast<DataGridViewColumn>().Select(c => c.Tag).SequenceEqual(visible.Cast<object>()))
            {
                grid.Columns.Clear();
                foreach (GridColumn c in visible)
                {
                    var column = new DataGridViewTextBoxColumn
                    {
                        Tag = c, HeaderText = string.IsNullOrEmpty(c.Caption) ? c.FieldName : c.Caption, Width = c.Width,
                        SortMode = DataGridViewColumnSortMode.Programmatic
                    };
                    if (c.FormatType != FormatTypeEnum.None && !string.IsNullOrEmpty(c.FormatString))
                        column.DefaultCellStyle.Format = c.FormatString;
                    var e = new RowCellAlignmentEventArgs(0, c, HorzAlignment.Default);
                    if (RowCellDefaultAlignment != null)
                        RowCellDefaultAlignment(this, e);
                    if (e.HorzAlignment == HorzAlignment.Far)
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                    else if (e.HorzAlignment == HorzAlignment.Center)
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    grid.Columns.Add(column);
                }
            }
            foreach (DataGridViewColumn c in grid.Columns)
            {
                var column = (GridColumn)c.Tag;
                c.HeaderCell.SortGlyphDirection = column.SortOrder == ColumnSortOrder.Ascending ? SortOrder.Ascending
                    : column.SortOrder == ColumnSortOrder.Descending ? SortOrder.Descending : SortOrder.None;
            }
            grid.ColumnHeadersVisible = (_viewOptions & ViewOptionsFlags.ShowColumnHeaders) != 0;
            Apply(grid.DefaultCellStyle, Style("Row"));

            grid.Rows.Clear();
            int n = 0;
            foreach (Node node in grid.Columns.Count == 0 ? new List<Node>() : _shown)
            {
                var values = new object[visible.Count];
                DataGridViewRow row = new DataGridViewRow();
                if (node.IsGroup)
                {
                    if (values.Length > 0)
                        values[0] = new string(' ', node.Level * 2) + (_collapsed.Contains(node.Key) ? "[+] " : "[-] ") + GroupText(node);
                    row.CreateCells(grid, values);
                    row.DefaultCellStyle.Font = new Font(grid.Font, FontStyle.Bold);
                    Apply(row.DefaultCellStyle, Style("GroupRow"));
                }
                else
                {
                    for (int i = 0; i < visible.Count; i++)
                        values[i] = node.Row.Table.Columns.Contains(visible[i].FieldName) ? node.Row[visible[i].FieldName] : null;
                    row.CreateCells(grid, values);
                    if ((_viewOptions & ViewOptionsFlags.DrawOddOrEvenRows) != 0)
                        Apply(row.DefaultCellStyle, Style(n++ % 2 == 0 ? "EvenRow" : "OddRow"));
                    foreach (StyleFormatCondition condition in FormatConditions)
                    {
                        if (condition.Column == null || !node.Row.Table.Columns.Contains(condition.Column.FieldName) || !condition.Meets(node.Row[condition.Column.FieldName]))
                            continue;
                        int index = visible.IndexOf(condition.Column);
                        if (condition.ApplyToRow)
                            Apply(row.DefaultCellStyle, GridControl.Styles[condition.StyleName]);
                        else if (index >= 0)
                            Apply(row.Cells[index].Style, GridControl.Styles[condition.StyleName]);
                    }
                }
                row.Tag = node.Handle;
                grid.Rows.Add(row);
            }
            grid.ResumeLayout();

            GridControl.GroupPanel.Visible = (_viewOptions & ViewOptionsFlags.ShowGroupPanel) != 0;
            GridControl.GroupPanel.Controls.Clear();
            if (grouped.Count == 0)
                GridControl.GroupPanel.Controls.Add(new Label { Text = "Drag a column header here to group by that column", AutoSize = true });
            foreach (GridColumn c in grouped)
            {
                var label = new Label { Text = c.FieldName + " ×", AutoSize = true, BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
                GridColumn column = c;
                label.Click += (s, e) => column.GroupIndex = -1;
                GridControl.GroupPanel.Controls.Add(label);
            }
        }

        private List<Node> Group(List<int> rows, List<GridColumn> grouped, int level, string path)
        {
            if (level == grouped.Count)
                return rows.Select(i => new Node { Handle = i, Row = _rows[i], Level = level }).ToList();
            var result = new List<Node>();
            GridColumn column = grouped[level];
            foreach (var part in rows.GroupBy(i => _rows[i][column.FieldName]))
            {
                var node = new Node
                {
                    Handle = -1 - _groups.Count, GroupColumn = column, Value = part.Key, Level = level,
                    Key = path + "/" + column.FieldName + "=" + part.Key
                };
                _groups.Add(node.Handle, node);
                node.Children = Group(part.ToList(), grouped, level + 1, node.Key);
                result.Add(node);
            }
            return result;
        }

        private void Show(List<Node> nodes)
        {
            foreach (Node node in nodes)
            {
                _shown.Add(node);
                if (node.IsGroup && !_collapsed.Contains(node.Key))
                    Show(node.Children);
            }
        }

        private IEnumerable<DataRow> DataRows(Node group)
        {
            return group.Children.SelectMany(c => c.IsGroup ? DataRows(c) : new[] { c.Row });
        }

        private string GroupText(Node group)
        {
            string text = (string.IsNullOrEmpty(group.GroupColumn.Caption) ? group.GroupColumn.FieldName : group.GroupColumn.Caption) + ": " + group.Value;
            List<DataRow> rows = DataRows(group).ToList();
            foreach (GroupSummaryItem item in GroupSummary)
            {
                object value = item.SummaryType == SummaryItemType.Count ? (object)rows.Count
                    : rows.Where(r => r.Table.Columns.Contains(item.FieldName) && r[item.FieldName] != DBNull.Value).Sum(r => Convert.ToDecimal(r[item.FieldName]));
                text += " " + string.Format(string.IsNullOrEmpty(item.DisplayFormat) ? "(" + item.SummaryType + "={0})" : item.DisplayFormat, value);
            }
            return text;
        }
    }
}
