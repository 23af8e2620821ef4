/*
 * A WinForms DataGrid subclass that builds its own column styles whenever a data source is
 * assigned through VeriKaynagi. DataSourceBind clears the shared list and gridStyle, then calls
 * AddColumn once per table column, which fills both, and finally registers gridStyle with the
 * grid. RowCount, CurrentRowIndex, SelectedValue and GetRowToplam read rows only from a DataTable
 * or DataView source; any other source type counts as no rows and no columns.
 */
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.ComponentModel;

namespace TORRIFEN.Functions 
{
    #region ExGridView

    /// <summary>
    /// ExGridView
    /// </summary>
    public class ExGridView : DataGrid,ISupportInitialize
    {
        /// <summary>
        /// Holds the same DataGridTextBoxColumn objects as gridStyle.GridColumnStyles, in the same
        /// order, because AddColumn adds each column to both.
        /// </summary>
        List<DataGridTextBoxColumn> list;
        DataGridTableStyle gridStyle;

        public int RowCount
        {
            get
            {
                int index = 0;
                if (DataSource != null)
                {
                    // For a DataView this counts the rows visible through the view's filter, not
                    // the underlying table's rows.
                    if (DataSource is DataTable)
                        return ((DataTable)DataSource).Rows.Count;
                    else if(DataSource is DataView)
                        return ((DataView)DataSource).Count;
                }

                // Reached for a null source or a source that is neither a DataTable nor a
                // DataView, so such sources report 0 rows.
                return index;
            }
        }

        /// <summary>
        /// -1 while the grid has no rows, as the forms check it; Mono's DataGrid reports row 0.
        /// </summary>
        public new int CurrentRowIndex
        {
            get { return RowCount == 0 ? -1 : base.CurrentRowIndex; }
            set { base.CurrentRowIndex = value; }
        }

        public ExGridView() : base()
        {
            list = new List<DataGridTextBoxColumn>();
            gridStyle = new DataGridTableStyle();
        }

        /// <summary>
        /// Returns the live list, so adding to it does not add a column to gridStyle or to the
        /// grid.
        /// </summary>
        public List<DataGridTextBoxColumn> Columns
        {
            get { return list; }
        }
        
        public string SelectedValue(int columnIndex)
        {
            // Uses the overridden CurrentRowIndex, so an empty grid yields string.Empty instead of
            // reading row 0.
            if (DataSource != null && CurrentRowIndex >= 0)
                return this[CurrentRowIndex, columnIndex].ToString();
            else
                return string.Empty;
        }

        public object VeriKaynagi
        {
            set
            {
                // DataSource must be set first because DataSourceBind reads it to decide which
                // columns to create.
                DataSource = value;
                DataSourceBind();
            }

            get
            {
                return DataSource;
            }
        }

        /// <summary>
        /// Bind Data Source And Column Header
        /// </summary>
        void DataSourceBind()
        {
            // TableStyles is cleared before gridStyle is added again at the end, so the grid never
            // holds gridStyle twice after a rebind.
            this.TableStyles.Clear();
            gridStyle.GridColumnStyles.Clear();
            list.Clear();
            GridStyleColums.GridColumnStyles.Clear();

            if (DataSource is DataTable)
            {
                for (int i = 0; i < ((DataTable)DataSource).Columns.Count; i++)
                {
                    // Width is ten pixels per caption character; for example, a caption "Price" of
                    // 5 characters gives a width of 50.
                    AddColumn(((DataTable)DataSource).Columns[i].Caption, ((DataTable)DataSource).Columns[i].ColumnName, (((DataTable)DataSource).Columns[i].Caption.Length * 10));
                }
            }
            else if (DataSource is DataView)
            {
                for (int i = 0; i < ((DataView)DataSource).Table.Columns.Count; i++)
                {
                    AddColumn(((DataView)DataSource).Table.Columns[i].Caption, ((DataView)DataSource).Table.Columns[i].ColumnName, (((DataView)DataSource).Table.Columns[i].Caption.Length * 10));
                }
            }
           
            // The style is added even when no columns were created, for example when the source is
            // null.
            this.TableStyles.Add(gridStyle);
        }

        /// <summary>
        /// Verilen Sutunun Toplam Degerini Alır Datasource İçinde
        /// </summary>
        /// <param name="ColumnIndex">Sutun Numarası</param>
        public decimal GetRowToplam(int ColumnIndex)
        {
            decimal top = 0;
            if (DataSource != null)
            {
                if (DataSource is DataTable)
                {
                    for (int i = 0; i < ((DataTable)DataSource).Rows.Count; i++)
                    {
                        // Each cell goes through Cevir.Parse<decimal> with 0 as its second
                        // argument, and the results are added to the running total in top.
                        top += Cevir.Parse<decimal>(((DataTable)DataSource).Rows[i][ColumnIndex], 0);
                    }
                }
                else if (DataSource is DataView)
                {
                    // This totals only the rows visible through the view's filter.
                    for (int i = 0; i < ((DataView)DataSource).Count; i++)
                    {
                        top += Cevir.Parse<decimal>(((DataView)DataSource)[i][ColumnIndex], 0);
                    }
                }
            }

            return top;
        }

        /// <summary>
        /// Grid Baslık Stilini Alır Yada Atar
        /// </summary>
        public DataGridTableStyle GridStyleColums
        {
            get { return gridStyle; }
            // A replaced style is filled on the next bind only, because DataSourceBind clears and
            // fills whatever gridStyle refers to at that time.
            set { gridStyle = value; }
        }

        /// <summary>
        /// Yeni Bir Sütun Başlığı ekler
        /// </summary>
        /// <param name="headerText">Başlık</param>
        /// <param name="mappingName">Sutun Adı</param>
        /// <param name="width">Sutun Genişliği</param>
        void AddColumn(string headerText, string mappingName, int width)
        {
            DataGridTextBoxColumn c = new DataGridTextBoxColumn();
            c.HeaderText = headerText;
            c.MappingName = mappingName;
            c.Width = width;
            list.Add(c);
            gridStyle.GridColumnStyles.Add(c);
        }

        /// <summary>
        /// BeginInit and EndInit are empty, so the ISupportInitialize calls made during form
        /// initialization have no effect on this grid.
        /// </summary>
        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

    }

    #endregion ExGridView
}
