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
    public enum RadMessageIcon { None, Info, Question, Exclamation, Error }

    /// <summary>The element tree root of a control; here only its layout flags.</summary>
    public class RadElement
    {
        public bool ApplyShapeToControl { get; set; }
        public bool StretchVertically { get; set; }
        public bool StretchHorizontally { get; set; }
        public string Name { get; set; }
    }

    public static class ThemeResolutionService
    {
        public static string ApplicationThemeName { get; set; }
    }

    /// <summary>Message box with the Telerik signatures, shown as a WinForms MessageBox.</summary>
    public static class RadMessageBox
    {
        public static bool ShowInTaskbar { get; set; }

        private static MessageBoxIcon Icono(RadMessageIcon icon)
        {
            switch (icon)
            {
                case RadMessageIcon.Info: return MessageBoxIcon.Information;
                case RadMessageIcon.Question: return MessageBoxIcon.Question;
                case RadMessageIcon.Exclamation: return MessageBoxIcon.Exclamation;
                case RadMessageIcon.Error: return MessageBoxIcon.Error;
                default: return MessageBoxIcon.None;
            }
        }

        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon) => MessageBox.Show(text, caption, buttons, Icono(icon));
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, RadMessageIcon icon) => MessageBox.Show(owner, text, caption, buttons, Icono(icon));
    }
}

namespace Telerik.WinControls.Enumerations
{
    public enum ToggleState { Off, On, Indeterminate }
}

namespace Telerik.WinControls.Themes
{
    public class Office2010BlueTheme
    {
        public string ThemeName => "Office2010Blue";
    }
}

namespace Telerik.WinControls.UI
{
    using Telerik.WinControls.Enumerations;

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
        public RadElement RootElement { get; } = new RadElement();
        public string ThemeName { get; set; }
    }

    public class RadButton : Button, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadElement RootElement { get; } = new RadElement();
        public string ThemeName { get; set; }
    }

    public class RadTextBox : TextBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadElement RootElement { get; } = new RadElement();
        public string ThemeName { get; set; }
        public string NullText { get; set; }
    }

    public class RadMaskedEditBox : MaskedTextBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public MaskType MaskType { get; set; }
        public string ThemeName { get; set; }
    }

    public enum MaskType { None, Standard, Regex, EMail, IP, DateTime, Numeric }

    public class RadCheckBox : CheckBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public string ThemeName { get; set; }
        public RadElement RootElement { get; } = new RadElement();
        public ToggleState ToggleState
        {
            get => Checked ? ToggleState.On : ToggleState.Off;
            set => Checked = value == ToggleState.On;
        }
    }

    public class RadRadioButton : RadioButton, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public string ThemeName { get; set; }
        public RadElement RootElement { get; } = new RadElement();
        public ToggleState ToggleState
        {
            get => Checked ? ToggleState.On : ToggleState.Off;
            set => Checked = value == ToggleState.On;
        }
    }

    /// <summary>An item of a list control: its text and value.</summary>
    public class RadListDataItem
    {
        public RadListDataItem() { }
        public RadListDataItem(string text) { Text = text; }
        public RadListDataItem(string text, object value) { Text = text; Value = value; }
        public string Text { get; set; }
        public object Value { get; set; }
        public object DataBoundItem { get; internal set; }
        public bool Selected { get; set; }
        public object this[string column] => (DataBoundItem as System.Data.DataRowView)?[column];
        public override string ToString() => Text;
    }

    public class RadDropDownList : ComboBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadDropDownList() { base.DropDownStyle = ComboBoxStyle.DropDownList; }
        public RadElement RootElement { get; } = new RadElement();
        public string ThemeName { get; set; }
        public bool DropDownAnimationEnabled { get; set; }
        public new RadDropDownStyle DropDownStyle
        {
            get => base.DropDownStyle == ComboBoxStyle.DropDownList ? RadDropDownStyle.DropDownList : RadDropDownStyle.DropDown;
            set => base.DropDownStyle = value == RadDropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
        }
    }

    public class RadListControl : ListBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadElement RootElement { get; } = new RadElement();
        public string ThemeName { get; set; }
    }

    public class WaitingBarIndicatorElement : RadElement { }

    public enum GridViewAutoSizeColumnsMode { None, Fill }
    public enum ScrollState { AutoHide, AlwaysShow, AlwaysHide }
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
        public bool ShowGroupPanel { get; set; }
        public new bool AutoScroll { get; set; }
    }

    public class RadWaitingBar : ProgressBar, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public RadWaitingBar() { Style = ProgressBarStyle.Marquee; }
        public List<WaitingBarIndicatorElement> WaitingIndicators { get; } = new List<WaitingBarIndicatorElement>();
        public void StartWaiting() { MarqueeAnimationSpeed = 30; }
        public void StopWaiting() { MarqueeAnimationSpeed = 0; }
    }
}
