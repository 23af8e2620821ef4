// Stand-in for DevExpress.XtraGrid: a grid control over System.Windows.Forms.DataGridView whose view
// makes its columns from the bound table, reads cells by row handle (the row's index) and column,
// gives the selected rows and the focused row, and colours each data row as its RowStyle event asks.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid
{
    public class GridControl : DataGridView
    {
        BaseView mainView;
        bool styling;
        public GridControl()
        {
            AutoGenerateColumns = true;
            AllowUserToAddRows = false;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
        }
        public Control EmbeddedNavigator { get; } = new Control();
        public List<BaseView> ViewCollection { get; } = new List<BaseView>();
        public BaseView MainView
        {
            get { return mainView; }
            set { mainView = value; value.GridControl = this; }
        }
        protected override void OnDataSourceChanged(EventArgs e)
        {
            GridView view = mainView as GridView;
            if (view != null)
            {
                // Editable and MultiSelect are copied only when the data source changes, so
                // setting them afterwards has no effect in this stub, while DevExpress applies its
                // options as soon as they are set.
                ReadOnly = !view.OptionsBehavior.Editable;
                MultiSelect = view.OptionsSelection.MultiSelect;
            }
            base.OnDataSourceChanged(e);
        }
        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            base.OnCellFormatting(e);
            GridView view = mainView as GridView;
            // The handler reads display texts, which format cells again: those inner calls are not styled.
            if (view != null && e.RowIndex >= 0 && !styling)
            {
                styling = true;
                try
                {
                    // Only the back colour set by the RowStyle handler reaches the cell; a fore
                    // colour or font set on the appearance is dropped here, whereas DevExpress
                    // applies them.
                    Color back = view.RaiseRowStyle(e.RowIndex);
                    if (!back.IsEmpty) e.CellStyle.BackColor = back;
                }
                finally { styling = false; }
            }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        public GridControl GridControl { get; set; }
        public string Name { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn
    {
        readonly GridControl grid;
        public GridColumn(GridControl grid, string fieldName) { this.grid = grid; FieldName = fieldName; }
        public string FieldName { get; }
        public bool Visible
        {
            get { return grid.Columns[FieldName].Visible; }
            set { grid.Columns[FieldName].Visible = value; }
        }
    }

    public class GridColumnCollection
    {
        readonly BaseView view;
        public GridColumnCollection(BaseView view) { this.view = view; }
        public GridColumn this[string fieldName]
        {
            // Each lookup builds a new GridColumn over the DataGridView column, whereas DevExpress
            // returns the same column object every time.
            get { return view.GridControl.Columns.Contains(fieldName) ? new GridColumn(view.GridControl, fieldName) : null; }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum GroupFooterShowMode { Hidden, VisibleIfExpanded, VisibleAlways }

    public class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; } = new AppearanceObject(null);
    }

    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);

    public class GridOptionsBehavior
    {
        public bool AllowIncrementalSearch { get; set; }
        public bool Editable { get; set; } = true;
    }

    public class GridOptionsFilter
    {
        public bool ShowAllTableValuesInFilterPopup { get; set; }
    }

    public class GridOptionsSelection
    {
        public bool MultiSelect { get; set; }
    }

    public class GridOptionsView
    {
        public bool ShowAutoFilterRow { get; set; }
    }

    public class GridView : BaseView
    {
        public GridView() { Columns = new GridColumnCollection(this); }
        public GridColumnCollection Columns { get; }
        public int FooterPanelHeight { get; set; }
        public GroupFooterShowMode GroupFooterShowMode { get; set; }
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public GridOptionsFilter OptionsFilter { get; } = new GridOptionsFilter();
        public GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public event RowStyleEventHandler RowStyle;

        /// <summary>
        /// With no current cell this stub gives -1, whereas DevExpress reports
        /// GridControl.InvalidRowHandle.
        /// </summary>
        public int FocusedRowHandle { get { return GridControl.CurrentCell == null ? -1 : GridControl.CurrentCell.RowIndex; } }

        public object GetRowCellValue(int rowHandle, GridColumn column)
        {
            return GridControl.Rows[rowHandle].Cells[column.FieldName].Value;
        }

        public string GetRowCellDisplayText(int rowHandle, GridColumn column)
        {
            return Convert.ToString(GridControl.Rows[rowHandle].Cells[column.FieldName].FormattedValue);
        }

        public int[] GetSelectedRows()
        {
            List<int> rows = new List<int>();
            foreach (DataGridViewRow row in GridControl.SelectedRows) rows.Add(row.Index);
            rows.Sort();
            return rows.ToArray();
        }

        internal Color RaiseRowStyle(int rowHandle)
        {
            RowStyleEventArgs e = new RowStyleEventArgs(rowHandle);
            RowStyle?.Invoke(this, e);
            return e.Appearance.BackColor;
        }
    }
}
