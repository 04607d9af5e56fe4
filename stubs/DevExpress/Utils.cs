// Stand-in for the outside DevExpress grid library (XtraGrid, Utils, XtraEditors): only the
// types and members the client calls. Styles and option flags that change only looks are kept
// as values; the grid itself hands on to a WinForms DataGridView (GridControl.cs).
using System;
using System.Collections;
using System.Drawing;

namespace DevExpress.Utils
{
    [Flags]
    public enum StyleOptions
    {
        UseBackColor = 2,
        UseForeColor = 32,
        UseAll = 1023
    }

    public enum HorzAlignment { Default, Near, Center, Far }

    public enum VertAlignment { Default, Top, Center, Bottom }

    public class ViewStyle
    {
        public ViewStyle() { }

        public ViewStyle(string name, string parentName, Font font, string text, StyleOptions options, bool b1, bool b2, bool b3,
            HorzAlignment horzAlignment, VertAlignment vertAlignment, Image image, Color backColor, Color foreColor)
        {
            Font = font;
            Options = options;
            HAlignment = horzAlignment;
            BackColor = backColor;
            ForeColor = foreColor;
        }

        public Font Font { get; set; }
        public StyleOptions Options { get; set; }
        public HorzAlignment HAlignment { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
    }

    /// <summary>Named styles of a grid.</summary>
    public class ViewStyleCollection
    {
        private readonly Hashtable _styles = new Hashtable();

        public void AddReplace(string name, ViewStyle style) { _styles[name] = style; }

        public void Add(string name, string parentName) { _styles[name] = new ViewStyle(); }

        public ViewStyle this[string name] { get { return (ViewStyle)_styles[name]; } }

        public string[] Names
        {
            get
            {
                var names = new string[_styles.Count];
                _styles.Keys.CopyTo(names, 0);
                Array.Sort(names);
                return names;
            }
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder }
}

namespace DevExpress.XtraEditors.Repository
{
    using System.ComponentModel;

    public class RepositoryItem : ISupportInitialize
    {
        public string Name { get; set; }

        public void BeginInit() { }

        public void EndInit() { }
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        public TextEditProperties Properties { get; } = new TextEditProperties();

        public class TextEditProperties
        {
            public bool AllowFocused { get; set; }
            public bool AutoHeight { get; set; }
            public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        }
    }

    public class PersistentRepository : Component
    {
        public PersistentRepository() { }
        public PersistentRepository(IContainer container) { container.Add(this); }
        public RepositoryItemCollection Items { get; } = new RepositoryItemCollection();

        public class RepositoryItemCollection : CollectionBase
        {
            public void AddRange(RepositoryItem[] items)
            {
                foreach (RepositoryItem item in items)
                    List.Add(item);
            }
        }
    }
}
