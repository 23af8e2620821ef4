' Lists the customers on a weekly route in a grid, filters the list by name or code, and opens the
' customer main menu for the chosen row. LoadRoute fills the grid and keeps the week's table in
' the shared _CariRouteListesi so that it can be reused. Every selection path calls routeBul with
' the row's Kod and opens the menu only if _cariKod and _cariAd are then both non-empty. The yeni
' flag tells the closing handler whether to keep or clear the shared customer fields.
Imports System.ComponentModel
Imports TORRIFEN.Data
Imports TORRIFEN.Functions

Public Class FrmCariList
    ''' <summary>
    ''' Set to True just before the form closes itself to open the menu, so the closing handler
    ''' keeps the selected customer.
    ''' </summary>
    Dim yeni As Boolean = False
    ''' <summary>
    ''' Week of the cached table. It starts at 0, so the first LoadRoute with a real week reloads
    ''' from the database.
    ''' </summary>
    Dim eski_hafta As Integer

    ''' <summary>
    ''' A close with yeni still False (for example from PictureBox2) blanks the shared customer
    ''' fields so that no earlier selection leaks into later forms.
    ''' </summary>
    Private Sub FrmCariList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If yeni = False Then
            yeni = True
            _cariKod = ""
            _cariAd = ""
            _cariAdres = ""
            _cariTel = ""
        End If
    End Sub

    ''' <summary>
    ''' Queries the database only when nothing is cached or the week has changed. Otherwise it
    ''' rebinds the cached table, so switching back to the same week keeps the previous result.
    ''' </summary>
    Private Sub LoadRoute(ByVal hafta As Integer)
        If _CariRouteListesi Is Nothing Or eski_hafta <> hafta Then
            DataGrid1.DataSource = New DbRoute().routeListe(hafta)
            _CariRouteListesi = DataGrid1.DataSource
            eski_hafta = hafta
        Else
            DataGrid1.DataSource = _CariRouteListesi
        End If

        ' The styles are rebuilt on every call and replace any earlier ones, which keeps exactly
        ' one table style on the grid.
        Dim style As New DataGridTableStyle
        Dim col1 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim col2 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim col3 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim col4 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim col5 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim col6 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim col7 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        Dim col8 As DataGridTextBoxColumn = New DataGridTextBoxColumn
        col1.MappingName = "Ad"
        col2.MappingName = "Kod"
        col7.MappingName = "Sıra"
        col5.MappingName = "Telefon"
        col4.MappingName = "Adres"
        col6.MappingName = "Eski Bakiye"
        col6.Format = _maximumDigitFormat
        col1.Width = 170
        col2.Width = 75
        ' Width 0 hides the Durum and Adres No columns, so they can be read by index without being
        ' shown.
        col7.Width = -1
        col5.Width = 50
        col4.Width = 100
        col6.Width = 100
        col3.Width = 0
        col3.MappingName = "Adres No"
        col3.HeaderText = "Adres No"
        col6.HeaderText = "Eski Bakiye"
        col1.HeaderText = "Müşteri Ünvanı"
        col2.HeaderText = "Kod"
        col7.HeaderText = "Sıra"
        col5.HeaderText = "Telefon"
        col4.HeaderText = "Adres"

        col8.Width = 0
        col8.MappingName = "Durum"
        col8.HeaderText = "Durum"

        ' The order added here sets the grid column indices: 0 Sıra, 1 Kod, 2 Ad, 3 Eski Bakiye, 4
        ' Adres, 5 Telefon, 6 Durum, 7 Adres No. The selection handlers read Kod at 1, Adres at 4
        ' and Adres No at 7, so reordering these lines changes what they read.
        style.GridColumnStyles.Add(col7)
        style.GridColumnStyles.Add(col2)
        style.GridColumnStyles.Add(col1)
        style.GridColumnStyles.Add(col6)
        style.GridColumnStyles.Add(col4)
        style.GridColumnStyles.Add(col5)
        style.GridColumnStyles.Add(col8)
        style.GridColumnStyles.Add(col3)

        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(style)
    End Sub

    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim index As Integer = DataGrid1.CurrentRowIndex
            routeBul(DataGrid1(index, 1), CheckBox1.Checked)
            If _cariKod <> "" And _cariAd <> "" Then
                ' A DBNull address or address number leaves the previous shared value in place
                ' rather than overwriting it.
                If (DataGrid1(index, 4) IsNot DBNull.Value) Then _cariAdres = DataGrid1(index, 4)
                If (DataGrid1(index, 7) IsNot DBNull.Value) Then _cariAdresNo = CInt(DataGrid1(index, 7))
                Dim yeniForm As New FrmCariAnaMenu
                ' Set before Close so the closing handler does not clear the selection that
                ' routeBul just produced.
                yeni = True
                yeniForm.Show()
                Me.Close()
            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Cursor.Current = Cursors.WaitCursor
        ' Unlike the double-click path, this path only passes the code to routeBul and does not
        ' update the shared address fields.
        If DataGrid1.VisibleRowCount > 0 Then
            Dim index As Integer = DataGrid1.CurrentRowIndex
            If DataGrid1(index, 1) <> Nothing Then

                routeBul(DataGrid1(index, 1), CheckBox1.Checked)
                If _cariKod <> "" And _cariAd <> "" Then
                    Dim yeniForm As New FrmCariAnaMenu
                    yeni = True
                    yeniForm.Show()
                    Me.Close()
                End If
            End If
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub

    Private Sub cmbHafta_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHafta.SelectedIndexChanged
        If cmbHafta.SelectedIndex > -1 Then
            ' Load sets SelectedIndex to 0, which also fires this handler. If the first item's
            ' text is 1, the table that Load just cached is reused.
            LoadRoute(CInt(cmbHafta.Text))

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Without search text or a selected week, the filter "ad like '%'" is applied, which
            ' shows every row with a non-null name.
            If (txtCari.Text <> "" And cmbHafta.SelectedIndex > -1) Then

                If CheckBox1.Checked = True Then

                    ' Prefix match on name with single quotes doubled. For example, O'Ne becomes
                    ' ad like 'O''Ne%'. Both CheckBox1 branches apply the same filter.
                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = String.Format("ad like '{0}%'", Replace(txtCari.Text, "'", "''"))

                Else
                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = String.Format("ad like '{0}%'", Replace(txtCari.Text, "'", "''"))
                End If
            Else
                If CheckBox1.Checked = True Then
                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = "ad like '%'"

                Else
                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = "ad like '%'"

                End If
            End If
            DataGrid1.Refresh()
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)

            ' If filtering fails, for example while the grid has no table bound, the error is
            ' logged and the search box is emptied.
            txtCari.Text = ""
        End Try
    End Sub

    Private Sub BtnKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        ' Flips _klavye and passes 1 when turning it on and 0 when turning it off, so repeated
        ' presses alternate.
        If _klavye = False Then

            _klavye = True

            SipShowIM(1)

        ElseIf _klavye = True Then

            SipShowIM(0)

            _klavye = False
        End If
    End Sub

    Private Sub txtCari_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCari.KeyDown
        If e.KeyCode = Keys.Enter Then


            ' Enter with no week selected loads week 1. The check below still requires a selected
            ' week before it uses the typed text.
            If cmbHafta.SelectedIndex = -1 Then
                LoadRoute(1)
            End If

            If (txtCari.Text <> "" And cmbHafta.SelectedIndex > -1) Then
                If CheckBox1.Checked = True Then
                    ' Unlike the button search, Enter matches the prefix against either name or
                    ' code.
                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = String.Format("ad like '{0}%' or kod like '{0}%'", Replace(txtCari.Text, "'", "''"))
                Else

                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = String.Format("ad like '{0}%' or kod like '{0}%'", Replace(txtCari.Text, "'", "''"))
                End If

            Else
                If CheckBox1.Checked = True Then
                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = "ad like '%'"
                Else
                    CType(DataGrid1.DataSource, DataTable).DefaultView.RowFilter = "ad like '%'"
                End If
            End If
            DataGrid1.Refresh()

            ' The first row is opened automatically only when more than one row is visible after
            ' filtering.
            If DataGrid1.VisibleRowCount > 1 Then
                Dim index As Integer = 0
                routeBul(DataGrid1(index, 1), CheckBox1.Checked)
                If _cariKod <> "" And _cariAd <> "" Then
                    Dim yeniForm As New FrmCariAnaMenu
                    yeni = True
                    yeniForm.Show()
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on the grid does the same as a double-click, except that the shared address fields are
    ''' not updated.
    ''' </summary>
    Private Sub C1FlexGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Cursor.Current = Cursors.WaitCursor
            Try
                Dim index As Integer = DataGrid1.CurrentRowIndex
                routeBul(DataGrid1(index, 1), CheckBox1.Checked)
                If _cariKod <> "" And _cariAd <> "" Then
                    Dim yeniForm As New FrmCariAnaMenu
                    yeni = True
                    yeniForm.Show()
                    Me.Close()
                End If
            Catch ex As Exception
                Logging.GetLog.ErrorLog(ex)
            End Try
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub FrmCariList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loads week 1 before the combo is set, so the grid is bound even before any week change
        ' arrives.
        LoadRoute(1)
        cmbHafta.SelectedIndex = 0
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGrid1.CurrentRowIndex >= 0 Then
            ' The Kod column of the current row identifies the customer whose statement is
            ' printed.
            Dim index As String = DataGrid1(DataGrid1.CurrentRowIndex, 1)
            ' Rows come from WT_CARIFOY ordered by tarih, with quotes in the code doubled. This
            ' query runs outside the Try, so only printing errors are caught here.
            Dim dr As DataTable = Factory.Nesne.FillData(String.Format("select * from WT_CARIFOY where cariKodu='{0}' order by tarih", Replace(index, "'", "''")))
            Try
                Cursor.Current = Cursors.WaitCursor
                EkstrePrint.Print(dr)
            Catch
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub
End Class
