namespace TORRIFEN.Functions
{
    /// <summary>
    /// The SQL text the handheld's Synchronizer sends to the server for each local table, one
    /// implementation per accounting package (MikroSql and its versions, WorkSql). Values such as
    /// dates and codes are queued through Filter before a property is read.
    /// </summary>
    public interface ISql
    {
        string KategoriSql { get; }
        string AltGrupSql { get; }
        string AnaGrupSql { get; }
        string BarkodSql { get; }
        string BirimSql { get; }
        string CariAdresSql { get; }
        string CariSql { get; }
        string CariKampanyaSql { get; }
        string DepoSql { get; }
        string DovizSql { get; }
        string KampanyaSql { get; }
        string RouteSql { get; }
        string KapamaSebepSql { get; }
        string CariSatisSql { get; }
        string SaticiSql { get; }
        string StokSql { get; }
        string StokDepoMiktarSql { get; }
        string StokMiktarSql { get; }
        string StokKampanyaSql { get; }
        string TerminalAyarSql { get; }
        string FiyatKdvDahil { get; }
        string VergiOranlari { get; }
        string SatisSartiListesi { get; }
        string IskontoMatrisleri { get; }
        string BankaSql { get; }
        string CariFoySql { get; }
        string Filter { get; set; }
        string DonemKod { set; }
        string FirmaKod { set; }
    }
}
