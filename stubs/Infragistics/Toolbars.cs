// Stand-in for the outside Infragistics toolbars: the tools become real WinForms tool strip and
// menu items. Tools with one key share their state (the first tool of that key in the manager's
// Tools holds it); clicks, state buttons, combo boxes and colour pickers raise the manager's
// events, and state buttons of one option set exclude each other.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top, Bottom, Left, Right }
    public enum ToolDisplayStyle { Default, ImageAndText, TextOnlyAlways, ImageOnlyOnToolbars }
    public enum StateButtonMenuDisplayStyle { Default, DisplayCheckmark }
    public enum ToolbarStyle { Default, OfficeXP }
    public enum RuntimeCustomizationOptions { None }

    public class ToolEventArgs : EventArgs
    {
        public ToolEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; private set; }
    }

    public class ToolClickEventArgs : ToolEventArgs
    {
        public ToolClickEventArgs(ToolBase tool) : base(tool) { }
    }

    public class BeforeToolDropdownEventArgs : ToolEventArgs
    {
        public BeforeToolDropdownEventArgs(ToolBase tool) : base(tool) { }
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);
    public delegate void ToolEventHandler(object sender, ToolEventArgs e);
    public delegate void BeforeToolDropdownEventHandler(object sender, BeforeToolDropdownEventArgs e);

    public class AppearancesSmall
    {
        public Appearance Appearance { get; set; }
        public Appearance PressedAppearance { get; set; }
    }

    public class SharedProps
    {
        public string Caption { get; set; }
        public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
        public ToolDisplayStyle DisplayStyle { get; set; }
        public string ToolTipText { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class InstanceProps
    {
        public bool IsFirstInGroup { get; set; }
    }

    public class ToolsCollection : List<ToolBase>
    {
        public void AddRange(ToolBase[] tools) { base.AddRange(tools); }

        public ToolBase this[string key] { get { return Find(t => t.Key == key); } }
    }

    public abstract class ToolBase
    {
        private readonly SharedProps _sharedProps = new SharedProps();
        internal UltraToolbarsManager Manager;
        internal readonly List<ToolStripItem> Items = new List<ToolStripItem>();

        protected ToolBase(string key) { Key = key; }

        public string Key { get; private set; }
        public InstanceProps InstanceProps { get; } = new InstanceProps();
        public SharedProps SharedProps { get { return Root._sharedProps; } }

        /// <summary>The tool of this key in the manager's Tools, which holds the shared state.</summary>
        internal ToolBase Root
        {
            get
            {
                ToolBase root = Manager == null ? null : Manager.Tools[Key];
                return root != null && root.GetType() == GetType() ? root : this;
            }
        }

        internal virtual IEnumerable<ToolBase> Children { get { return Enumerable.Empty<ToolBase>(); } }

        internal ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripItem item = Create(inMenu);
            SharedProps p = SharedProps;
            item.Text = p.Caption ?? Key;
            item.ToolTipText = p.ToolTipText;
            item.Visible = p.Visible;
            if (p.AppearancesSmall.Appearance != null)
                item.Image = p.AppearancesSmall.Appearance.Image;
            if (!inMenu && p.DisplayStyle == ToolDisplayStyle.ImageOnlyOnToolbars && item.Image != null)
                item.DisplayStyle = ToolStripItemDisplayStyle.Image;
            Root.Items.Add(item);
            return item;
        }

        protected virtual ToolStripItem Create(bool inMenu)
        {
            ToolStripItem item = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            item.Click += (s, e) => Manager.OnToolClick(this);
            return item;
        }

        internal static void AddItems(ToolStripItemCollection target, IEnumerable<ToolBase> tools, bool inMenu)
        {
            foreach (ToolBase tool in tools)
            {
                if (tool.InstanceProps.IsFirstInGroup && target.Count > 0)
                    target.Add(new ToolStripSeparator());
                target.Add(tool.CreateItem(inMenu));
            }
        }
    }

    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
    }

    public class StateButtonTool : ToolBase
    {
        private bool _checked;

        public StateButtonTool(string key) : base(key) { }

        public StateButtonTool(string key, string optionSetKey) : base(key) { OptionSetKey = optionSetKey; }

        public string OptionSetKey { get; set; }
        public StateButtonMenuDisplayStyle MenuDisplayStyle { get; set; }

        public bool Checked
        {
            get { return ((StateButtonTool)Root)._checked; }
            set
            {
                var root = (StateButtonTool)Root;
                root._checked = value;
                foreach (ToolStripItem item in root.Items)
                {
                    if (item is ToolStripMenuItem)
                        ((ToolStripMenuItem)item).Checked = value;
                    else if (item is ToolStripButton)
                        ((ToolStripButton)item).Checked = value;
                }
                if (value && !string.IsNullOrEmpty(OptionSetKey) && Manager != null)
                    foreach (StateButtonTool other in Manager.AllTools().OfType<StateButtonTool>())
                        if (other.OptionSetKey == OptionSetKey && other.Root != root && other.Checked)
                            other.Checked = false;
            }
        }

        protected override ToolStripItem Create(bool inMenu)
        {
            ToolStripItem item = inMenu ? (ToolStripItem)new ToolStripMenuItem { Checked = Checked } : new ToolStripButton { Checked = Checked };
            item.Click += (s, e) =>
            {
                OptionSet set = Manager.OptionSets.Find(o => o.Key == OptionSetKey);
                if (!Checked || set == null || set.AllowAllUp)
                    Checked = !Checked;
                Manager.OnToolClick(this);
            };
            return item;
        }
    }

    public class ComboBoxTool : ToolBase
    {
        private ValueList _valueList;

        public ComboBoxTool(string key) : base(key) { }

        public ValueList ValueList
        {
            get
            {
                var root = (ComboBoxTool)Root;
                if (root._valueList == null)
                    root.ValueList = new ValueList();
                return root._valueList;
            }
            set
            {
                var root = (ComboBoxTool)Root;
                root._valueList = value;
                // A value list's own selection only shows; choosing through the tool is a change of its value.
                value.SelectionChanged += (s, e) => root.Refresh();
                value.ItemsChanged += (s, e) => root.Refresh();
            }
        }

        public int SelectedIndex
        {
            get { return ValueList.SelectedIndex; }
            set
            {
                ValueList.SelectedIndex = value;
                var root = (ComboBoxTool)Root;
                if (root.Manager != null)
                    root.Manager.OnToolValueChanged(root);
            }
        }

        public ValueListItem SelectedItem { get { return ValueList.SelectedItem; } }

        private bool _refreshing;

        private void Refresh()
        {
            _refreshing = true;
            foreach (ToolStripComboBox box in Items.OfType<ToolStripComboBox>())
            {
                box.Items.Clear();
                box.Items.AddRange(ValueList.ValueListItems.ToArray());
                box.SelectedIndex = SelectedIndex < box.Items.Count ? SelectedIndex : -1;
            }
            _refreshing = false;
        }

        protected override ToolStripItem Create(bool inMenu)
        {
            var box = new ToolStripComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
            box.Items.AddRange(ValueList.ValueListItems.ToArray());
            box.SelectedIndex = SelectedIndex < box.Items.Count ? SelectedIndex : -1;
            box.SelectedIndexChanged += (s, e) =>
            {
                if (!_refreshing && !((ComboBoxTool)Root)._refreshing && box.SelectedIndex != SelectedIndex)
                    SelectedIndex = box.SelectedIndex;
            };
            return box;
        }
    }

    public class PopupMenuTool : ToolBase
    {
        private readonly ToolsCollection _tools = new ToolsCollection();

        public PopupMenuTool(string key) : base(key) { }

        public ToolsCollection Tools { get { return ((PopupMenuTool)Root)._tools; } }

        internal override IEnumerable<ToolBase> Children { get { return _tools; } }

        protected override ToolStripItem Create(bool inMenu)
        {
            ToolStripDropDownItem item = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            item.DropDownItems.Add(new ToolStripSeparator());
            item.DropDownOpening += (s, e) =>
            {
                Manager.OnBeforeToolDropdown(this);
                item.DropDownItems.Clear();
                AddItems(item.DropDownItems, Tools, true);
            };
            return item;
        }

        internal void Fill(ToolStripItemCollection items)
        {
            items.Clear();
            AddItems(items, Tools, true);
        }
    }

    public class PopupColorPickerTool : ToolBase
    {
        private Color _selectedColor;

        public PopupColorPickerTool(string key) : base(key) { }

        public Color SelectedColor
        {
            get { return ((PopupColorPickerTool)Root)._selectedColor; }
            set { ((PopupColorPickerTool)Root)._selectedColor = value; }
        }

        protected override ToolStripItem Create(bool inMenu)
        {
            ToolStripItem item = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            item.Click += (s, e) =>
            {
                using (var dialog = new ColorDialog { Color = SelectedColor })
                {
                    if (dialog.ShowDialog() == DialogResult.OK)
                    {
                        SelectedColor = dialog.Color;
                        Manager.OnToolValueChanged(this);
                    }
                }
            };
            return item;
        }
    }

    public class PopupControlContainerTool : ToolBase
    {
        private Control _control;
        private ToolStripDropDown _dropDown;

        public PopupControlContainerTool(string key) : base(key) { }

        public Control Control
        {
            get { return ((PopupControlContainerTool)Root)._control; }
            set { ((PopupControlContainerTool)Root)._control = value; }
        }

        public void ClosePopup()
        {
            foreach (ToolStripDropDownItem item in Root.Items.OfType<ToolStripDropDownItem>())
                item.DropDown.Close();
            ContextMenuClose();
        }

        private void ContextMenuClose()
        {
            if (Manager != null)
                foreach (ToolStrip strip in Manager.ContextMenus)
                    ((ToolStripDropDown)strip).Close();
        }

        protected override ToolStripItem Create(bool inMenu)
        {
            ToolStripDropDownItem item = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            _dropDown = new ToolStripDropDown();
            item.DropDown = _dropDown;
            item.DropDownOpening += (s, e) =>
            {
                if (Control != null && !_dropDown.Items.OfType<ToolStripControlHost>().Any(h => h.Control == Control))
                {
                    _dropDown.Items.Clear();
                    _dropDown.Items.Add(new ToolStripControlHost(Control));
                }
                if (Control != null) Control.Visible = true;
            };
            return item;
        }
    }

    public class ToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean AllowFloating { get; set; }
        public DefaultableBoolean AllowHiding { get; set; }
    }

    public class UltraToolbar
    {
        public UltraToolbar(string key) { Key = key; }

        public string Key { get; private set; }
        public int DockedColumn { get; set; }
        public int DockedRow { get; set; }
        public Point FloatingLocation { get; set; }
        public Size FloatingSize { get; set; }
        public bool IsMainMenuBar { get; set; }
        public string Text { get; set; }
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public ToolsCollection Tools { get; } = new ToolsCollection();
        public DockedPosition DockedPosition { get; set; }
    }

    public class UltraToolbarsCollection : List<UltraToolbar>
    {
        public void AddRange(UltraToolbar[] toolbars) { base.AddRange(toolbars); }

        public UltraToolbar this[string key] { get { return Find(t => t.Key == key); } }
    }

    public class OptionSet
    {
        public OptionSet(string key) { Key = key; }

        public string Key { get; private set; }
        public bool AllowAllUp { get; set; } = true;
    }

    public class OptionSetsCollection : List<OptionSet>
    {
    }

    public class UltraToolbarsDockArea : Control
    {
        private DockedPosition _position;

        public UltraToolbarsManager ToolbarsManager { get; set; }

        public DockedPosition DockedPosition
        {
            get { return _position; }
            set
            {
                _position = value;
                Dock = value == DockedPosition.Top ? DockStyle.Top : value == DockedPosition.Bottom ? DockStyle.Bottom
                    : value == DockedPosition.Left ? DockStyle.Left : DockStyle.Right;
            }
        }
    }

    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        internal readonly List<ToolStrip> ContextMenus = new List<ToolStrip>();

        public UltraToolbarsManager() { }

        public UltraToolbarsManager(IContainer container) { container.Add(this); }

        public event ToolClickEventHandler ToolClick;
        public event ToolEventHandler ToolValueChanged;
        public event BeforeToolDropdownEventHandler BeforeToolDropdown;

        public int DesignerFlags { get; set; }
        public ContainerControl DockWithinContainer { get; set; }
        public bool FlatMode { get; set; }
        public bool LockToolbars { get; set; }
        public int ShowFullMenusDelay { get; set; }
        public ToolbarStyle Style { get; set; }
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public OptionSetsCollection OptionSets { get; } = new OptionSetsCollection();
        public UltraToolbarsCollection Toolbars { get; } = new UltraToolbarsCollection();
        public ToolsCollection Tools { get; } = new ToolsCollection();

        internal IEnumerable<ToolBase> AllTools()
        {
            var all = new List<ToolBase>();
            var pending = new Stack<ToolBase>(Tools.Concat(Toolbars.SelectMany(t => t.Tools)));
            while (pending.Count > 0)
            {
                ToolBase tool = pending.Pop();
                if (all.Contains(tool))
                    continue;
                tool.Manager = this;
                all.Add(tool);
                foreach (ToolBase child in tool.Children)
                    pending.Push(child);
            }
            return all;
        }

        internal void OnToolClick(ToolBase tool) { ToolClick?.Invoke(this, new ToolClickEventArgs(tool)); }

        internal void OnToolValueChanged(ToolBase tool) { ToolValueChanged?.Invoke(this, new ToolEventArgs(tool)); }

        internal void OnBeforeToolDropdown(ToolBase tool) { BeforeToolDropdown?.Invoke(this, new BeforeToolDropdownEventArgs(tool)); }

        /// <summary>The popup menu tool of this key becomes the control's right-click menu.</summary>
        public void SetContextMenuUltra(Control control, string key)
        {
            var menu = new ContextMenuStrip();
            menu.Items.Add(new ToolStripSeparator());
            menu.Opening += (s, e) =>
            {
                AllTools();
                var popup = Tools[key] as PopupMenuTool;
                if (popup == null)
                    return;
                OnBeforeToolDropdown(popup);
                popup.Fill(menu.Items);
            };
            ContextMenus.Add(menu);
            control.ContextMenuStrip = menu;
            foreach (Control child in control.Controls)
                child.ContextMenuStrip = menu;
            control.ControlAdded += (s, e) => e.Control.ContextMenuStrip = menu;
        }

        public void BeginInit() { }

        /// <summary>Shows the toolbars in the container's top dock area.</summary>
        public void EndInit()
        {
            AllTools();
            if (DockWithinContainer == null)
                return;
            UltraToolbarsDockArea top = DockWithinContainer.Controls.OfType<UltraToolbarsDockArea>().FirstOrDefault(a => a.DockedPosition == DockedPosition.Top);
            Control host = top ?? (Control)DockWithinContainer;
            foreach (UltraToolbar toolbar in Toolbars)
            {
                ToolStrip strip = toolbar.IsMainMenuBar ? new MenuStrip() : new ToolStrip();
                strip.Dock = DockStyle.Top;
                ToolBase.AddItems(strip.Items, toolbar.Tools, false);
                host.Controls.Add(strip);
                if (top != null)
                    top.Height = strip.PreferredSize.Height;
            }
        }
    }
}
