// Stand-in for the outside GlacialList control: only the members the instruments plug-in calls,
// handing on to a WinForms ListView. An item's Text is its first sub-item; a sub-item raises
// ChangedEvent when its text changes, and its back colour and image show in the list.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GlacialComponents.Controls.Common
{
    public enum ItemComparerTypes { String, Decimal, DateTime }
}

namespace GlacialComponents.Controls
{
    public enum GLControlStyles { Normal, XP }
    public enum GLGridLineStyles { gridNone, gridSolid }

    public class GLChangedEventArgs : EventArgs
    {
        public GLChangedEventArgs(GLItem item, GLSubItem subItem)
        {
            Item = item;
            SubItem = subItem;
        }

        public GLItem Item { get; private set; }
        public GLSubItem SubItem { get; private set; }
    }

    public delegate void ChangedEventHandler(object source, GLChangedEventArgs e);

    public class GLColumn
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public int Width { get; set; } = 100;
        public ContentAlignment TextAlignment { get; set; }
        public Common.ItemComparerTypes ItemComparerType { get; set; }
    }

    public class GLSubItem
    {
        private string _text = "";
        private Color _backColor = Color.White;
        private int _imageIndex = -1;
        internal GLItem Item;

        public event ChangedEventHandler ChangedEvent;

        public object Tag { get; set; }

        public string Text
        {
            get { return _text; }
            set
            {
                if (_text == value)
                    return;
                _text = value ?? "";
                Changed();
                ChangedEvent?.Invoke(this, new GLChangedEventArgs(Item, this));
            }
        }

        public Color BackColor { get { return _backColor; } set { _backColor = value; Changed(); } }

        public int ImageIndex { get { return _imageIndex; } set { _imageIndex = value; Changed(); } }

        private void Changed()
        {
            if (Item != null)
                Item.Show();
        }
    }

    public class GLSubItemCollection : List<GLSubItem>
    {
        private readonly GLItem _item;

        internal GLSubItemCollection(GLItem item) { _item = item; }

        public new void Add(GLSubItem subItem)
        {
            subItem.Item = _item;
            base.Add(subItem);
            _item.Show();
        }
    }

    public class GLItem
    {
        internal readonly ListViewItem Row = new ListViewItem();
        internal GlacialList List;

        public GLItem()
        {
            SubItems = new GLSubItemCollection(this);
            SubItems.Add(new GLSubItem());
            Row.UseItemStyleForSubItems = false;
        }

        public object Tag { get; set; }
        public GLSubItemCollection SubItems { get; private set; }

        public string Text { get { return SubItems[0].Text; } set { SubItems[0].Text = value; } }

        /// <summary>Copies the sub-items into the list's row.</summary>
        internal void Show()
        {
            if (List != null && List.InvokeRequired)
            {
                List.BeginInvoke(new MethodInvoker(Show));
                return;
            }
            while (Row.SubItems.Count < SubItems.Count)
                Row.SubItems.Add("");
            for (int i = 0; i < SubItems.Count; i++)
            {
                GLSubItem s = SubItems[i];
                string text = s.Text;
                if (s.ImageIndex >= 0)
                    text = (s.ImageIndex == 0 ? "▼ " : "▲ ") + text;
                Row.SubItems[i].Text = text;
                Row.SubItems[i].BackColor = s.BackColor;
            }
        }
    }

    public class GLItemCollection : IEnumerable
    {
        private readonly List<GLItem> _items = new List<GLItem>();
        private readonly GlacialList _list;

        internal GLItemCollection(GlacialList list) { _list = list; }

        public int Count { get { return _items.Count; } }

        public GLItem this[int index] { get { return _items[index]; } }

        public void Add(GLItem item)
        {
            item.List = _list;
            _items.Add(item);
            item.Show();
            _list.Items_.Add(item.Row);
        }

        public IEnumerator GetEnumerator() { return _items.ToArray().GetEnumerator(); }
    }

    public class GLColumnCollection : List<GLColumn>
    {
        private readonly GlacialList _list;

        internal GLColumnCollection(GlacialList list) { _list = list; }

        public new void AddRange(IEnumerable<GLColumn> columns)
        {
            foreach (GLColumn c in columns)
            {
                Add(c);
                HorizontalAlignment align = c.TextAlignment == ContentAlignment.MiddleRight ? HorizontalAlignment.Right : HorizontalAlignment.Left;
                _list.View_.Columns.Add(c.Name, c.Text, c.Width, align, -1);
            }
        }
    }

    public class GlacialList : UserControl
    {
        internal readonly ListView View_ = new ListView { View = View.Details, Dock = DockStyle.Fill, GridLines = false };

        public GlacialList()
        {
            Items = new GLItemCollection(this);
            Columns = new GLColumnCollection(this);
            Controls.Add(View_);
        }

        internal ListView.ListViewItemCollection Items_ { get { return View_.Items; } }

        public GLItemCollection Items { get; private set; }
        public GLColumnCollection Columns { get; private set; }
        public GLControlStyles ControlStyle { get; set; }
        public GLGridLineStyles GridLineStyle { get; set; }
        public bool FullRowSelect { get { return View_.FullRowSelect; } set { View_.FullRowSelect = value; } }
        public Color HotTrackingColor { get; set; }
        public ImageList ImageList { get; set; }
        public int ItemHeight { get; set; }
        public Color SelectedTextColor { get; set; }
        public Color SelectionColor { get; set; }
        public Color UnfocusedSelectionColor { get; set; }
        public bool ShowBorder { get; set; }
    }
}
