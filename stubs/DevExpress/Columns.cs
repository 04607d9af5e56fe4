// Stand-in for the outside DevExpress grid library: columns, filters, conditions and enums.
using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.XtraGrid
{
    using DevExpress.XtraGrid.Columns;

    public enum FormatConditionEnum { None, Equal, NotEqual, Greater, Less }

    public enum SummaryItemType { Sum, Count }

    public enum ColumnSortOrder { None, Ascending, Descending }

    /// <summary>Shows the cells of Column (or the whole row) in the named style where the value meets the condition.</summary>
    public class StyleFormatCondition
    {
        public StyleFormatCondition(FormatConditionEnum condition, object tag, string styleName, object value1, object value2, GridColumn column)
            : this(condition, tag, styleName, value1, value2, column, false) { }

        public StyleFormatCondition(FormatConditionEnum condition, object tag, string styleName, object value1, object value2, GridColumn column, bool applyToRow)
        {
            Condition = condition;
            StyleName = styleName;
            Value1 = value1;
            Column = column;
            ApplyToRow = applyToRow;
        }

        public FormatConditionEnum Condition { get; set; }
        public string StyleName { get; set; }
        public object Value1 { get; set; }
        public GridColumn Column { get; set; }
        public bool ApplyToRow { get; set; }

        internal bool Meets(object value)
        {
            if (value == null || value == DBNull.Value || Value1 == null)
                return false;
            int cmp;
            try { cmp = Convert.ToDouble(value).CompareTo(Convert.ToDouble(Value1)); }
            catch (Exception) { cmp = string.CompareOrdinal(value.ToString(), Value1.ToString()); }
            switch (Condition)
            {
                case FormatConditionEnum.Equal: return cmp == 0;
                case FormatConditionEnum.NotEqual: return cmp != 0;
                case FormatConditionEnum.Greater: return cmp > 0;
                case FormatConditionEnum.Less: return cmp < 0;
                default: return false;
            }
        }
    }

    public class GroupSummaryItem
    {
        public SummaryItemType SummaryType { get; set; }
        public string FieldName { get; set; }
        public string DisplayFormat { get; set; }
    }

    public class GroupSummaryCollection : List<GroupSummaryItem>
    {
        public GroupSummaryItem Add(SummaryItemType type, string fieldName)
        {
            var item = new GroupSummaryItem { SummaryType = type, FieldName = fieldName };
            Add(item);
            return item;
        }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    using DevExpress.XtraGrid.Views.Base;

    [Flags]
    public enum ColumnOptions
    {
        CanFocused = 1,
        CanFocus = CanFocused,
        CanMoved = 2,
        CanGrouped = 4,
        CanResized = 8,
        CanSorted = 16,
        ReadOnly = 32,
        ShowEditor = 64,
        CanFiltered = 128
    }

    public enum FormatTypeEnum { None, Numeric, DateTime }

    public enum ColumnFilterType { None, Value, Custom }

    /// <summary>A filter on rows, written as a DataView row filter such as "[Contract] like '%MAR%'".</summary>
    public class ColumnFilterInfo
    {
        public ColumnFilterInfo() { }

        public ColumnFilterInfo(ColumnFilterType type, object value, string filterString)
        {
            Type = type;
            FilterString = filterString;
        }

        public ColumnFilterType Type { get; set; }
        public string FilterString { get; set; }
    }

    public class GridColumn
    {
        private int _visibleIndex = -1, _groupIndex = -1, _width = 75;
        private ColumnSortOrder _sortOrder;
        private ColumnFilterInfo _filterInfo = new ColumnFilterInfo();
        internal ColumnView View;

        public string Name { get; set; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public ColumnOptions Options { get; set; }
        public string FormatString { get; set; }
        public FormatTypeEnum FormatType { get; set; }

        public int VisibleIndex { get { return _visibleIndex; } set { _visibleIndex = value; Changed(); } }
        /// <summary>A grouped column leaves the shown columns, as its values head the group rows.</summary>
        public int GroupIndex
        {
            get { return _groupIndex; }
            set
            {
                _groupIndex = value;
                if (value >= 0)
                    _visibleIndex = -1;
                Changed();
            }
        }
        public ColumnSortOrder SortOrder { get { return _sortOrder; } set { _sortOrder = value; Changed(); } }
        public ColumnFilterInfo FilterInfo { get { return _filterInfo; } set { _filterInfo = value ?? new ColumnFilterInfo(); Changed(); } }

        public int Width
        {
            get { return View == null ? _width : View.ColumnWidth(this, _width); }
            set { _width = value; Changed(); }
        }

        private void Changed()
        {
            if (View != null)
                View.LayoutChanged();
        }
    }

    /// <summary>The columns of a view, found by field name.</summary>
    public class GridColumnCollection : IEnumerable
    {
        private readonly List<GridColumn> _columns = new List<GridColumn>();
        private readonly ColumnView _view;

        internal GridColumnCollection(ColumnView view) { _view = view; }

        public int Count { get { return _columns.Count; } }

        public GridColumn this[string fieldName] { get { return _columns.Find(c => c.FieldName == fieldName); } }

        public GridColumn this[int index] { get { return _columns[index]; } }

        public GridColumn Add(GridColumn column)
        {
            column.View = _view;
            _columns.Add(column);
            _view.LayoutChanged();
            return column;
        }

        public void Clear() { _columns.Clear(); }

        public IEnumerator GetEnumerator() { return _columns.GetEnumerator(); }

        internal List<GridColumn> ToList() { return new List<GridColumn>(_columns); }
    }
}
