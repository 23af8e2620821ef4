''' <summary>
''' Inventory lookup: lists the products that match Filtre with their stock in the vehicle depot.
''' The chosen product's barcode goes to _secilmisBarkod, which the entry forms read when they are
''' activated again.
''' </summary>
Public Class frmEnvanter
    Public Enum AramaTipi
        Barkod
    End Enum

    Public Filtre As String = ""
    Public AramaSekli As AramaTipi = AramaTipi.Barkod

    Private Sub frmEnvanter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AramaSekli = AramaTipi.Barkod Then
            ' Column 1 of the list is the barcode.
            DataGrid1.DataSource = New DbBarkod().barkodList(Filtre, "")
        End If
    End Sub

    Private Sub Sec()
        If DataGrid1.DataSource Is Nothing OrElse DataGrid1.CurrentRowIndex < 0 Then Exit Sub
        _secilmisBarkod = CStr(DataGrid1(DataGrid1.CurrentRowIndex, 1))
        Me.Close()
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        Sec()
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.KeyCode = Keys.Enter Then Sec()
    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Sec()
    End Sub

    Private Sub btnKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub
End Class

