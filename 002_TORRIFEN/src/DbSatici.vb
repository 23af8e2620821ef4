' Copies the WT_SATICI row whose s_kod equals MdlMain._PlasiyerNo and the WT_DEPO row whose
' depo_kod equals MdlMain._depoKod into shared MdlMain fields, where other code reads them.
Imports TORRIFEN.Functions

Public Class DbSatici
    Public Sub dbSatici()

    End Sub


    Public Sub saticiOzellikler()
        Using reader = TORRIFEN.Data.Factory.Nesne.ReadData( _
        String.Format("SELECT s_id AS Id,s_kod AS Kod, s_ad AS Ad, s_depoKod AS Plaka FROM WT_SATICI where s_kod ='{0}'", Replace(MdlMain._PlasiyerNo, "'", "''")))

            ' The Try sits inside Using so the reader is still disposed when parsing throws.
            Try
                ' If several rows match, the last one's values win; if none match, the MdlMain
                ' fields keep their earlier values.
                While reader.Read
                    MdlMain._saticiId = Cevir.Parse(Of Integer)(reader.Item(0))
                    MdlMain._saticiKod = Cevir.Parse(Of String)(reader.Item(1))
                    MdlMain._saticiAd = Cevir.Parse(Of String)(reader.Item(2))
                End While
            Catch ex As Exception
                Logging.GetLog.ErrorLog(ex)
            End Try
        End Using

        Using reader = TORRIFEN.Data.Factory.Nesne.ReadData( _
        String.Format("SELECT depo_id as Id, depo_ad AS Ad FROM WT_DEPO WHERE depo_kod = '{0}'", Replace(MdlMain._depoKod, "'", "''")))
            Try
                While reader.Read
                    MdlMain._depoID = Cevir.Parse(Of Integer)(reader.Item(0))
                    MdlMain._depoAd = Cevir.Parse(Of String)(reader.Item(1))
                End While
            Catch ex As Exception
                Logging.GetLog.ErrorLog(ex)
            End Try
        End Using
    End Sub

End Class
