// Stand-in for Telerik UI for WinForms, which isn't served: each type derives from the WinForms
// control it stands for and adds only the members the project's files use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Telerik.WinControls
{
    public enum RadDropDownStyle { DropDown, DropDownList }
    public enum RadMessageIcon { Info, Question, Exclamation, Error }

    /// <summary>The element tree root of a control; here only its layout flags.</summary>
    public class RadElement
    {
        /// <summary>
        /// Only stored: nothing here reads these flags, so they change no size or shape, unlike in
        /// Telerik's layout.
        /// </summary>
        public bool ApplyShapeToControl { get; set; }
        public bool StretchVertically { get; set; }
        public bool StretchHorizontally { get; set; }
        public string Name { get; set; }
    }

    public static class ThemeResolutionService
    {
        /// <summary>
        /// Only stored, so no control is themed, whereas Telerik applies this theme to its controls
        /// across the application.
        /// </summary>
        public static string ApplicationThemeName { get; set; }
    }

    /// <summary>Message box with the Telerik signatures, shown as a WinForms MessageBox.</summary>
    public static class RadMessageBox
    {
        /// <summary>
        /// Show never reads this, so it has no effect here; in Telerik it decides whether the box
        /// gets a taskbar button.
        /// </summary>
        public static bool ShowInTaskbar { get; set; }

        private static MessageBoxIcon Icono(RadMessageIcon icon)
        {
            switch (icon)
            {
                case RadMessageIcon.Info: return MessageBoxIcon.Information;
                case RadMessageIcon.Question: return MessageBoxIcon.Question;
                case RadMessageIcon.Exclamation: return MessageBoxIcon.Exclamation;
                default: return MessageBoxIcon.Error;
            }
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon) => MessageBox.Show(text, caption, buttons, Icono(icon));
    }
}

namespace Telerik.WinControls.Data
{
    /// <summary>Read-only view of a list's items (what SelectedItems returns).</summary>
    public interface IReadOnlyCollection<T> : IEnumerable<T> { }
}

namespace Telerik.WinControls.Enumerations
{
    public enum ToggleState { Off, On }
}

namespace Telerik.WinControls.Themes
{
    public class Office2010BlueTheme { }
}

namespace Telerik.WinControls.UI.Data
{
    public delegate void PositionChangedEventHandler(object sender, PositionChangedEventArgs e);

    public class PositionChangedEventArgs : EventArgs
    {
        public PositionChangedEventArgs(int position) { Position = position; }
        public int Position { get; }
    }
}

namespace Telerik.WinControls.UI
{
    using Telerik.WinControls.Data;
    using Telerik.WinControls.Enumerations;
    using Telerik.WinControls.UI.Data;

    public delegate void StateChangedEventHandler(object sender, StateChangedEventArgs args);

    public class StateChangedEventArgs : EventArgs
    {
        public StateChangedEventArgs(ToggleState toggleState) { ToggleState = toggleState; }
        public ToggleState ToggleState { get; }
    }

    public class RadForm : Form, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadElement RootElement { get; } = new RadElement();
        public string ThemeName { get; set; }
    }

    public class RadLabel : Label, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadLabel() { AutoSize = true; }
    }

    public class RadButton : Button, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public ContentAlignment TextAlignment { get => TextAlign; set => TextAlign = value; }
        public ContentAlignment ImageAlignment { get => ImageAlign; set => ImageAlign = value; }
    }

    public class RadTextBox : TextBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadElement RootElement { get; } = new RadElement();
        /// <summary>Hint text Telerik shows inside the empty box.</summary>
        public string EmbeddedLabelText { get; set; }
    }

    public class RadMaskedEditBox : MaskedTextBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        /// <summary>
        /// Only stored, so EMail checks nothing here, unlike Telerik, which validates the text as
        /// an e-mail address.
        /// </summary>
        public MaskType MaskType { get; set; }
    }

    public enum MaskType { None, EMail }

    public class RadCheckBox : CheckBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public ContentAlignment TextAlignment { get => TextAlign; set => TextAlign = value; }
        public event StateChangedEventHandler ToggleStateChanged;

        protected override void OnCheckedChanged(EventArgs e)
        {
            base.OnCheckedChanged(e);
            ToggleStateChanged?.Invoke(this, new StateChangedEventArgs(Checked ? ToggleState.On : ToggleState.Off));
        }
    }

    public class RadRadioButton : RadioButton, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public bool IsChecked { get => Checked; set => Checked = value; }
        public CheckState CheckState
        {
            get => Checked ? CheckState.Checked : CheckState.Unchecked;
            set => Checked = value == CheckState.Checked;
        }
        public ToggleState ToggleState
        {
            get => Checked ? ToggleState.On : ToggleState.Off;
            set => Checked = value == ToggleState.On;
        }
    }

    /// <summary>An item of a list control: its text and value, or the data row it shows.</summary>
    public class RadListDataItem
    {
        internal IList owner;

        public string Text { get; set; }
        public object Value { get; set; }
        public Font Font { get; set; }
        public object DataBoundItem { get; private set; }
        /// <summary>Position of the item in its list, -1 when it is in none.</summary>
        public int Index => owner == null ? -1 : owner.IndexOf(DataBoundItem ?? this);
        /// <summary>A field of the bound row.</summary>
        public object this[string name] => DataBoundItem == null ? null : TypeDescriptor.GetProperties(DataBoundItem).Find(name, true)?.GetValue(DataBoundItem);
        public override string ToString() => Text;

        /// <summary>The item that a list entry stands for: the entry itself, or one made for a bound row.</summary>
        internal static RadListDataItem For(ListControl list, IList items, object entry)
        {
            if (entry is RadListDataItem item) return item;
            var prop = string.IsNullOrEmpty(list.ValueMember) ? null : TypeDescriptor.GetProperties(entry).Find(list.ValueMember, true);
            return new RadListDataItem
            {
                Text = list.GetItemText(entry),
                Value = prop == null ? entry : prop.GetValue(entry),
                DataBoundItem = entry,
                owner = items
            };
        }
    }

    /// <summary>The items of a RadDropDownList, kept in the ComboBox's own item list.</summary>
    public class RadListDataItemCollection : IEnumerable<RadListDataItem>
    {
        private readonly ComboBox list;
        internal RadListDataItemCollection(ComboBox list) { this.list = list; }

        public void Add(RadListDataItem item)
        {
            item.owner = list.Items;
            list.Items.Add(item);
        }

        internal RadListDataItem this[int index] => RadListDataItem.For(list, list.Items, list.Items[index]);

        public IEnumerator<RadListDataItem> GetEnumerator()
        {
            for (int i = 0; i < list.Items.Count; i++) yield return this[i];
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class RadDropDownList : ComboBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadDropDownList()
        {
            // The list starts as DropDownList, which is not editable, while Telerik's
            // RadDropDownList starts as DropDown.
            base.DropDownStyle = ComboBoxStyle.DropDownList;
            Items = new RadListDataItemCollection(this);
        }
        /// <summary>
        /// Only stored: it does not change how the popup opens, as it does in Telerik.
        /// </summary>
        public bool DropDownAnimationEnabled { get; set; }
        public new RadDropDownStyle DropDownStyle
        {
            get => base.DropDownStyle == ComboBoxStyle.DropDownList ? RadDropDownStyle.DropDownList : RadDropDownStyle.DropDown;
            set => base.DropDownStyle = value == RadDropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
        }
        public new RadListDataItemCollection Items { get; }
        public new RadListDataItem SelectedItem => SelectedIndex < 0 ? null : Items[SelectedIndex];
        public new event PositionChangedEventHandler SelectedIndexChanged;

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            SelectedIndexChanged?.Invoke(this, new PositionChangedEventArgs(SelectedIndex));
        }
    }

    public class RadListControl : ListBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public new IReadOnlyCollection<RadListDataItem> SelectedItems => new SelectedListItems(this);

        private sealed class SelectedListItems : IReadOnlyCollection<RadListDataItem>
        {
            private readonly RadListControl list;
            public SelectedListItems(RadListControl list) { this.list = list; }

            public IEnumerator<RadListDataItem> GetEnumerator()
            {
                foreach (int i in list.SelectedIndices) yield return RadListDataItem.For(list, list.Items, list.Items[i]);
            }

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }
    }

    public class WaitingBarIndicatorElement : RadElement { }

    public enum GridViewAutoSizeColumnsMode { None, Fill }
    public enum ScrollState { AutoHide, AlwaysShow }
    public enum GridViewSelectionMode { FullRowSelect, CellSelect }
    public class TableViewDefinition { }

    public class GridViewDataColumn : DataGridViewTextBoxColumn
    {
        public string FieldName { get => DataPropertyName; set => DataPropertyName = value; }
    }

    public class GridViewTextBoxColumn : GridViewDataColumn { }

    /// <summary>The grid's settings, applied to the DataGridView that shows it.</summary>
    public class GridViewTemplate : ISupportInitialize
    {
        private readonly DataGridView grid;
        internal GridViewTemplate(DataGridView grid) { this.grid = grid; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public bool AllowAddNewRow { get => grid.AllowUserToAddRows; set => grid.AllowUserToAddRows = value; }
        public bool AllowDeleteRow { get => grid.AllowUserToDeleteRows; set => grid.AllowUserToDeleteRows = value; }
        public bool AllowEditRow { get => !grid.ReadOnly; set => grid.ReadOnly = !value; }
        public bool AutoGenerateColumns { get => grid.AutoGenerateColumns; set => grid.AutoGenerateColumns = value; }
        public GridViewAutoSizeColumnsMode AutoSizeColumnsMode
        {
            get => grid.AutoSizeColumnsMode == DataGridViewAutoSizeColumnsMode.Fill ? GridViewAutoSizeColumnsMode.Fill : GridViewAutoSizeColumnsMode.None;
            set => grid.AutoSizeColumnsMode = value == GridViewAutoSizeColumnsMode.Fill ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
        }
        public DataGridViewColumnCollection Columns => grid.Columns;
        /// <summary>
        /// These four never reach the DataGridView. Alternating row colours, grouping, the filter
        /// row and the scroll-bar setting change nothing here, as they would in Telerik.
        /// </summary>
        public bool EnableAlternatingRowColor { get; set; }
        public bool EnableGrouping { get; set; }
        public ScrollState HorizontalScrollState { get; set; }
        public GridViewSelectionMode SelectionMode
        {
            get => grid.SelectionMode == DataGridViewSelectionMode.CellSelect ? GridViewSelectionMode.CellSelect : GridViewSelectionMode.FullRowSelect;
            set => grid.SelectionMode = value == GridViewSelectionMode.CellSelect ? DataGridViewSelectionMode.CellSelect : DataGridViewSelectionMode.FullRowSelect;
        }
        public bool ShowFilteringRow { get; set; }
        public bool ShowRowHeaderColumn { get => grid.RowHeadersVisible; set => grid.RowHeadersVisible = value; }
        public TableViewDefinition ViewDefinition { get; set; }
    }

    public class RadGridView : DataGridView
    {
        public RadGridView() { MasterTemplate = new GridViewTemplate(this); }
        public GridViewTemplate MasterTemplate { get; }
        /// <summary>
        /// Only stored, and false by default; Telerik shows a group panel above the grid by
        /// default.
        /// </summary>
        public bool ShowGroupPanel { get; set; }
        public bool AutoScroll { get; set; }
    }

    public class RadWaitingBar : ProgressBar, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadWaitingBar() { Style = ProgressBarStyle.Marquee; }
        public List<WaitingBarIndicatorElement> WaitingIndicators { get; } = new List<WaitingBarIndicatorElement>();
        /// <summary>
        /// A Marquee ProgressBar animates as soon as it is shown, so this only slows it to speed
        /// 30; Telerik's bar stays still until StartWaiting is called.
        /// </summary>
        public void StartWaiting() { MarqueeAnimationSpeed = 30; }
    }
}
