' Lists WT_KAPAMASEBEP's code and name as Kod and Ad, or returns Nothing after logging an error,
' and can empty that table.
Imports TORRIFEN.Functions
Imports TORRIFEN.Data
Imports System.Data.SqlServerCe
Public Class DbKapamaSebep
    Public Sub b()

    End Sub
    Public Function kapamaListe() As DataTable
        Dim t As DataTable = Nothing
        Try
            t = Factory.Nesne.FillData("SELECT kapama_kod AS Kod, kapama_ad AS Ad FROM WT_KAPAMASEBEP")
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return t
    End Function
    ''' <summary>
    ''' Deletes every row, with no condition.
    ''' </summary>
    Public Sub sebepBosalt()
        Try
            Factory.Nesne.ExecQuery("DELETE FROM WT_KAPAMASEBEP")
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
End Class
