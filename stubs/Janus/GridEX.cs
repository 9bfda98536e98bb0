// Stand-in for Janus.Windows.GridEX (a commercial grid): a DataGridView with the GridEX members 006 calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.GridEX
{
    public enum InheritableBoolean { Default, True, False }
    public enum ButtonAppearance { Regular, Flat, Popup }
    public enum InvalidValueAction { DisplayErrorMessage, DiscardChanges }
    public enum FocusStyle { Cell, Row }
    public enum ColumnType { Text, CheckBox }
    public enum NewRowPosition { BottomRow, TopRow }

    public class ControlStyle { public ButtonAppearance ButtonAppearance { get; set; } }
    public class GridEXFormatStyle { public Color BackColor { get; set; } public Color ForeColor { get; set; } }

    public class UpdatingCellEventArgs : CancelEventArgs
    {
        public UpdatingCellEventArgs(GridEXColumn column, object initialValue, object value) { Column = column; InitialValue = initialValue; Value = value; }
        public GridEXColumn Column { get; }
        public object InitialValue { get; }
        public object Value { get; set; }
    }
    public delegate void UpdatingCellEventHandler(object sender, UpdatingCellEventArgs e);

    /// <summary>A grid column: a view on one DataGridViewColumn.</summary>
    public class GridEXColumn
    {
        internal readonly DataGridViewColumn Column;
        internal GridEXColumn(DataGridViewColumn column) { Column = column; }
        public string DataMember { get => Column.DataPropertyName; set => Column.DataPropertyName = value; }
        public string Caption { get => Column.HeaderText; set => Column.HeaderText = value; }
        public bool Visible { get => Column.Visible; set => Column.Visible = value; }
        public int Width { get => Column.Width; set => Column.Width = Math.Max(value, 5); }
        public int Position { get => Column.DisplayIndex; set => Column.DisplayIndex = Math.Min(value, Column.DataGridView.Columns.Count - 1); }
        public string FormatString { get => Column.DefaultCellStyle.Format; set => Column.DefaultCellStyle.Format = value; }
        public object DefaultValue { get; set; }
        public bool ShowInFieldChooser { get; set; } = true;
        public InheritableBoolean HideWhenGrouped { get; set; }
        /// <summary>
        /// ColumnType and the check-box values are only stored. RetrieveStructure always makes text
        /// box columns, so a CheckBox column still shows text here, unlike GridEX, which draws a
        /// check box.
        /// </summary>
        public ColumnType ColumnType { get; set; }
        public object CheckBoxTrueValue { get; set; }
        public object CheckBoxFalseValue { get; set; }
    }

    public class GridEXColumnCollection : IEnumerable<GridEXColumn>
    {
        private readonly GridEX grid;
        internal GridEXColumnCollection(GridEX grid) { this.grid = grid; }
        public int Count => grid.Columns.Count;
        public GridEXColumn this[int index] => grid.ColumnOf(grid.Columns[index]);
        public GridEXColumn this[string dataMember]
        {
            get { foreach (DataGridViewColumn c in grid.Columns) if (string.Equals(c.DataPropertyName, dataMember, StringComparison.OrdinalIgnoreCase)) return grid.ColumnOf(c); return null; }
        }
        public IEnumerator<GridEXColumn> GetEnumerator() { foreach (DataGridViewColumn c in grid.Columns) yield return grid.ColumnOf(c); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class GridEXTable
    {
        internal GridEXTable(GridEX grid) { Columns = new GridEXColumnCollection(grid); }
        public GridEXColumnCollection Columns { get; }
    }

    /// <summary>The grid: binds to DataSource; RetrieveStructure makes one column per property of the list's items.</summary>
    public class GridEX : DataGridView
    {
        private readonly Dictionary<DataGridViewColumn, GridEXColumn> columns = new Dictionary<DataGridViewColumn, GridEXColumn>();
        private InheritableBoolean allowAddNew, allowDelete, allowEdit, rowHeaders;

        public GridEX()
        {
            RootTable = new GridEXTable(this);
            Tables = new[] { RootTable };
            AutoGenerateColumns = false;
        }

        internal GridEXColumn ColumnOf(DataGridViewColumn c) { if (!columns.TryGetValue(c, out var x)) columns[c] = x = new GridEXColumn(c); return x; }

        public GridEXTable RootTable { get; }
        public GridEXTable[] Tables { get; }
        public InheritableBoolean AllowAddNew { get => allowAddNew; set { allowAddNew = value; AllowUserToAddRows = value != InheritableBoolean.False; } }
        public InheritableBoolean AllowDelete { get => allowDelete; set { allowDelete = value; AllowUserToDeleteRows = value != InheritableBoolean.False; } }
        public InheritableBoolean AllowEdit { get => allowEdit; set { allowEdit = value; ReadOnly = value == InheritableBoolean.False; } }
        public new InheritableBoolean RowHeaders { get => rowHeaders; set { rowHeaders = value; RowHeadersVisible = value != InheritableBoolean.False; } }
        public bool ColumnAutoResize { get => AutoSizeColumnsMode == DataGridViewAutoSizeColumnsMode.Fill; set => AutoSizeColumnsMode = value ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None; }
        public string BuiltInTextsData { get; set; }
        public ControlStyle ControlStyle { get; } = new ControlStyle();
        public ControlStyle EditorsControlStyle { get; } = new ControlStyle();
        public GridEXFormatStyle FocusCellFormatStyle { get; } = new GridEXFormatStyle();
        /// <summary>
        /// The group-by box, record navigator, error display, focus style and invalid-value action
        /// settings are only stored, and nothing here reads them. None of them shows or acts,
        /// unlike in GridEX.
        /// </summary>
        public bool GroupByBoxVisible { get; set; }
        public string GroupByBoxInfoText { get; set; }
        public InvalidValueAction InvalidValueAction { get; set; }
        public FocusStyle FocusStyle { get; set; }
        public bool ShowErrors { get; set; }
        public NewRowPosition NewRowPosition { get; set; }
        public bool RecordNavigator { get; set; }

        public event UpdatingCellEventHandler UpdatingCell;

        /// <summary>Makes the columns from the item properties of DataSource.</summary>
        public void RetrieveStructure()
        {
            Columns.Clear();
            columns.Clear();
            foreach (PropertyDescriptor p in ListBindingHelper.GetListItemProperties(DataSource))
                Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = p.Name, Name = p.Name, HeaderText = p.DisplayName, ValueType = p.PropertyType });
        }

        /// <summary>An edited value goes through UpdatingCell (an emptied cell as Nothing) before it reaches the row.</summary>
        protected override void OnCellParsing(DataGridViewCellParsingEventArgs e)
        {
            base.OnCellParsing(e);
            if (UpdatingCell == null) return;
            var text = e.Value as string;
            var args = new UpdatingCellEventArgs(ColumnOf(Columns[e.ColumnIndex]), this[e.ColumnIndex, e.RowIndex].Value, string.IsNullOrEmpty(text) ? null : e.Value);
            UpdatingCell(this, args);
            // The handler's Cancel is never read, so it cannot keep the old value as it does in
            // GridEX. A string Value the handler sets is dropped too, and the typed text goes on
            // to normal parsing.
            if (args.Value != null && !(args.Value is string))
            {
                e.Value = args.Value;
                e.ParsingApplied = true;
            }
        }

        /// <summary>A new row takes the DefaultValue of each column.</summary>
        protected override void OnDefaultValuesNeeded(DataGridViewRowEventArgs e)
        {
            base.OnDefaultValuesNeeded(e);
            foreach (var c in columns.Values) if (c.DefaultValue != null) e.Row.Cells[c.Column.Index].Value = c.DefaultValue;
        }
    }
}

namespace Janus.Windows.GridEX.EditControls
{
    /// <summary>Janus's text box: a TextBox.</summary>
    public class EditBox : TextBox { }
}
