// Stand-in for the DevExpress grid (GridControl, GridView, GridColumn) on a WinForms DataGridView: a grid over a
// DataTable, columns in VisibleIndex order, grouped columns (GroupIndex) shown first and sorted on, an editable
// Value column and a drop-down list editor for a RepositoryItemComboBox column. Once the rows are bound, the view
// asks CustomRowFilter for each row (hidden when handled and not visible) and CustomRowCellEdit for each editable
// cell's editor (a drop-down, a read-only or a plain text cell). Only the members part 013 calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid
{
    public class GridControl : Control, ISupportInitialize
    {
        internal readonly DataGridView Grid = new DataGridView
        {
            Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, AutoGenerateColumns = false,
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, RowHeadersVisible = false,
            EditMode = DataGridViewEditMode.EditOnEnter,
        };
        BaseView _mainView;
        object _dataSource;

        public GridControl()
        {
            Controls.Add(Grid);
            Grid.DataBindingComplete += (s, e) => (_mainView as Views.Grid.GridView)?.FilterAndEditRows();
            // A value outside a drop-down's list stays shown as it is.
            Grid.DataError += (s, e) => e.ThrowException = false;
        }

        public BaseView MainView
        {
            get { return _mainView; }
            set { _mainView = value; if (value != null) value.GridControl = this; }
        }

        public List<BaseView> ViewCollection { get; } = new List<BaseView>();

        public object DataSource
        {
            get { return _dataSource; }
            set { _dataSource = value; RefreshDataSource(); }
        }

        public void RefreshDataSource() { _mainView?.Bind(); }

        /// <summary>Ends the edit under way, so the table holds what the grid shows.</summary>
        internal void CommitEdit()
        {
            Grid.EndEdit();
            if (_dataSource is DataTable t) foreach (DataRow r in t.Rows) r.EndEdit();
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class OptionsColumn { public bool AllowEdit { get; set; } = true; }

    public class GridColumn
    {
        public string Caption { get; set; }
        public string FieldName { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// Visible and VisibleIndex do not affect each other here: a column is shown only when
        /// Visible is true, and its index only orders it. In DevExpress, a VisibleIndex of -1 hides
        /// a column and a non-negative one shows it.
        /// </summary>
        public bool Visible { get; set; }
        public int VisibleIndex { get; set; }
        public int GroupIndex { get; set; } = -1;
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public RepositoryItem ColumnEdit { get; set; }
    }

    public class GridColumnCollection : List<GridColumn>
    {
        public GridColumn this[string fieldName] => this.FirstOrDefault(c => c.FieldName == fieldName);
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        public GridControl GridControl { get; set; }
        public string Name { get; set; }
        public object DataSource => GridControl?.DataSource is DataTable t ? t.DefaultView : GridControl?.DataSource;
        internal virtual void Bind() { }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class RowFilterEventArgs : EventArgs
    {
        public int ListSourceRow { get; set; }
        public bool Visible { get; set; }
        public bool Handled { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public class OptionsBehavior { public bool Editable { get; set; } = true; }
    /// <summary>
    /// These options and ShowGroupPanel are kept but never read in this stub, while in DevExpress
    /// they let the user group by column and show the panel that column headers are dragged to.
    /// </summary>
    public class OptionsCustomization { public bool AllowGroup { get; set; } = true; }
    public class OptionsView { public bool ShowGroupPanel { get; set; } = true; }

    public class CustomRowCellEditEventArgs : EventArgs
    {
        public int RowHandle { get; set; }
        public RepositoryItem RepositoryItem { get; set; }
    }

    public class GridView : BaseView
    {
        public OptionsBehavior OptionsBehavior { get; } = new OptionsBehavior();
        public OptionsCustomization OptionsCustomization { get; } = new OptionsCustomization();
        public OptionsView OptionsView { get; } = new OptionsView();
        public GridColumnCollection Columns { get; } = new GridColumnCollection();

        DataView View => DataSource as DataView;

        /// <summary>Every row is shown, so every group is open.</summary>
        public void ExpandAllGroups() { }

        public int RowCount => View?.Count ?? 0;

        public event EventHandler<RowFilterEventArgs> CustomRowFilter;
        public event EventHandler<CustomRowCellEditEventArgs> CustomRowCellEdit;

        /// <summary>Each bound row (its handle is its place in the view) through CustomRowFilter, then each editable
        /// cell of a shown row through CustomRowCellEdit, starting from its column's editor.</summary>
        internal void FilterAndEditRows()
        {
            var grid = GridControl.Grid;
            var rows = grid.Rows.Cast<DataGridViewRow>().ToList();
            var position = grid.DataSource == null ? null : grid.BindingContext?[grid.DataSource];
            position?.SuspendBinding();
            foreach (var row in rows)
            {
                var filter = new RowFilterEventArgs { ListSourceRow = row.Index, Visible = true };
                CustomRowFilter?.Invoke(this, filter);
                row.Visible = !filter.Handled || filter.Visible;
            }
            position?.ResumeBinding();
            // Editors are chosen only once for each binding, and never for read-only columns.
            // DevExpress raises CustomRowCellEdit for each cell whenever the cell is drawn or
            // edited, so there an editor that depends on a value changed later is chosen again.
            foreach (var row in rows.Where(r => r.Visible))
                foreach (DataGridViewColumn col in grid.Columns)
                {
                    if (col.ReadOnly) continue;
                    var edit = new CustomRowCellEditEventArgs { RowHandle = row.Index, RepositoryItem = Columns.First(c => c.Name == col.Name).ColumnEdit };
                    CustomRowCellEdit?.Invoke(this, edit);
                    DataGridViewCell cell = row.Cells[col.Index];
                    if (edit.RepositoryItem is RepositoryItemComboBox combo)
                    {
                        var cb = new DataGridViewComboBoxCell { DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton };
                        cb.Items.AddRange(combo.Items.ToArray());
                        row.Cells[col.Index] = cell = cb;
                    }
                    else if (cell is DataGridViewComboBoxCell) row.Cells[col.Index] = cell = new DataGridViewTextBoxCell();
                    cell.ReadOnly = edit.RepositoryItem?.ReadOnly ?? false;
                }
        }

        public object GetRowCellValue(int rowHandle, GridColumn column) => View[rowHandle][column.FieldName];

        internal override void Bind()
        {
            var grid = GridControl.Grid;
            var view = View;
            grid.DataSource = null;
            grid.Columns.Clear();
            if (view == null) return;
            var shown = Columns.Where(c => c.Visible && view.Table.Columns.Contains(c.FieldName))
                .OrderBy(c => c.GroupIndex >= 0 ? c.GroupIndex : 1000 + c.VisibleIndex).ToList();
            view.Sort = string.Join(",", shown.Where(c => c.GroupIndex >= 0).Select(c => "[" + c.FieldName + "]"));
            foreach (var c in shown)
            {
                DataGridViewColumn col;
                if (c.ColumnEdit is RepositoryItemComboBox combo)
                {
                    var cb = new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton };
                    cb.Items.AddRange(combo.Items.ToArray());
                    col = cb;
                }
                else col = new DataGridViewTextBoxColumn();
                col.DataPropertyName = c.FieldName;
                col.HeaderText = c.Caption;
                col.Name = c.Name;
                col.ReadOnly = !OptionsBehavior.Editable || !c.OptionsColumn.AllowEdit || c.GroupIndex >= 0 || (c.ColumnEdit?.ReadOnly ?? false);
                grid.Columns.Add(col);
            }
            grid.DataSource = view;
        }
    }
}
