// Stand-in for the DevExpress editors that MCDynamicControl uses (DevExpress can't be had here):
// LookUpEdit is a WinForms drop-down list (ComboBox) bound to the repository item's DataSource and
// DisplayMember; a typed text that is not in the list raises ProcessNewValue when the user leaves the
// field or presses Enter. Appearance settings are kept but change nothing.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
}

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }

    public class UserLookAndFeel
    {
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public bool UseDefaultLookAndFeel { get; set; } = true;
    }
}

namespace DevExpress.XtraEditors
{
    public enum HighlightStyle { Default, Standard, Skinned }

    /// <summary>A text editor: here the editable text of a WinForms combo box.</summary>
    public class TextEdit : ComboBox
    {
    }

    /// <summary>A drop-down list whose items come from Properties.DataSource, shown by Properties.DisplayMember.</summary>
    public class LookUpEdit : TextEdit
    {
        public LookUpEdit()
        {
            Properties = new RepositoryItemLookUpEdit(this);
            DropDownStyle = ComboBoxStyle.DropDown;
        }

        public RepositoryItemLookUpEdit Properties { get; }

        public event ProcessNewValueEventHandler ProcessNewValue;

        /// <summary>The value shown: the chosen row's display value, or the typed text.</summary>
        public object EditValue
        {
            get => SelectedIndex >= 0 ? GetItemText(SelectedItem) : Text;
            set => Text = Convert.ToString(value);
        }

        /// <summary>An entry set from code or chosen from the list shows unselected.</summary>
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            Select(Text.Length, 0);
        }

        /// <summary>Binds the list; no entry is chosen until the user or the code chooses one.</summary>
        internal void Bind()
        {
            object source = Properties.DataSource is DataSet ? null : Properties.DataSource;
            if (!ReferenceEquals(DataSource, source)) DataSource = source;
            if (source != null && DisplayMember != Properties.DisplayMember) DisplayMember = Properties.DisplayMember ?? "";
            SelectedIndex = -1;
        }

        /// <summary>Raises ProcessNewValue when the text typed is not one of the list's display values.</summary>
        private void CheckNewValue()
        {
            string text = Text;
            if (text == (Properties.NullText ?? "")) return;
            for (int i = 0; i < Items.Count; i++) if (GetItemText(Items[i]) == text) return;
            ProcessNewValue?.Invoke(this, new ProcessNewValueEventArgs(text));
            Text = text;
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            CheckNewValue();
            base.OnValidating(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter) CheckNewValue();
            base.OnKeyDown(e);
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum SearchMode { OnlyInPopup, AutoComplete, AutoFilter, AutoSearch }
    public enum HeaderClickMode { Default, Sorting, AutoSearch }
    public enum BestFitMode { None, BestFit, BestFitResizePopup }
    public enum ButtonPredefines { Ellipsis, Down, Close, Right, Left, Up, OK, Plus, Minus, Undo, Redo, Search, Clear, Glyph, Combo, Delete }
    public enum BorderStyles { NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003, Default }
    public enum ShowDropDown { Never, SingleClick, DoubleClick }

    public delegate void ProcessNewValueEventHandler(object sender, ProcessNewValueEventArgs e);

    /// <summary>The text typed that the list does not hold; Handled says the handler took it.</summary>
    public class ProcessNewValueEventArgs : EventArgs
    {
        public ProcessNewValueEventArgs(object displayValue) { DisplayValue = displayValue; }
        public object DisplayValue { get; set; }
        public bool Handled { get; set; }
    }

    public class EditorButton
    {
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; set; }
    }

    public class EditorButtonCollection : List<EditorButton>
    {
        public void AddRange(EditorButton[] buttons) => base.AddRange(buttons);
    }

    public class LookUpColumnInfo
    {
        public LookUpColumnInfo(string fieldName) { FieldName = fieldName; }
        public string FieldName { get; set; }
    }

    /// <summary>The list's columns, one per field of the data source.</summary>
    public class LookUpColumnInfoCollection : List<LookUpColumnInfo> { }
}

namespace DevExpress.XtraEditors.Repository
{
    public class AppearanceOptions
    {
        public bool UseFont { get; set; }
    }

    public class AppearanceObject
    {
        public Font Font { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
    }

    /// <summary>The settings of a LookUpEdit; DataSource and DisplayMember go straight to its list.</summary>
    public class RepositoryItemLookUpEdit : ISupportInitialize
    {
        private readonly LookUpEdit owner;
        private object dataSource;
        private string displayMember = "";
        private TextEditStyles textEditStyle;
        private int initializing;

        internal RepositoryItemLookUpEdit(LookUpEdit owner) { this.owner = owner; }

        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; if (initializing == 0) owner.Bind(); }
        }

        public string DisplayMember
        {
            get => displayMember;
            set { displayMember = value; if (initializing == 0) owner.Bind(); }
        }

        public TextEditStyles TextEditStyle
        {
            get => textEditStyle;
            set
            {
                textEditStyle = value;
                owner.DropDownStyle = value == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            }
        }

        public int DropDownRows { get => owner.MaxDropDownItems; set => owner.MaxDropDownItems = value; }
        public string NullText { get; set; } = "";
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();

        /// <summary>One column for each field of the data source.</summary>
        public void PopulateColumns()
        {
            Columns.Clear();
            if (dataSource is DataTable table)
                foreach (DataColumn c in table.Columns) Columns.Add(new LookUpColumnInfo(c.ColumnName));
        }

        public bool AllowFocused { get; set; } = true;
        public Utils.DefaultBoolean AllowNullInput { get; set; } = Utils.DefaultBoolean.Default;
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BestFitMode BestFitMode { get; set; }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public BorderStyles ButtonsStyle { get; set; } = BorderStyles.Default;
        public HighlightStyle HighlightedItemStyle { get; set; }
        public bool HotTrackItems { get; set; } = true;
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public SearchMode SearchMode { get; set; }
        public ShowDropDown ShowDropDown { get; set; } = ShowDropDown.SingleClick;
        public bool ShowFooter { get; set; } = true;
        public bool ShowHeader { get; set; } = true;
        public bool ShowLines { get; set; } = true;
        public HeaderClickMode HeaderClickMode { get; set; }

        public void BeginInit() => initializing++;
        public void EndInit() { if (--initializing == 0) owner.Bind(); }
    }
}
