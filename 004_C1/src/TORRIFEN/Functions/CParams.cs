namespace TORRIFEN.Functions
{
    /// <summary>
    /// The handheld's settings: device parameters that the server sends (DEVICE_PARAMETERS) and
    /// the document numbers and dates the program keeps. Config stores each under its name.
    /// </summary>
    public enum CParams
    {
        AracStok,
        BayiKod,
        BelgeNo,
        Belge_Sil,
        CK_FHsilmeRedKullanici,
        CikisSifresi,
        Depo,
        /// <summary>The accounting package whose SQL the Synchronizer sends: "Mikro V15" (default), "Mikro V14" or "WorkGroup".</summary>
        EntegrasyonPaketi,
        EvrSira,
        FaturaSeri,
        FaturaSira,
        FaturaTarih,
        Fiyat_Kolon_No,
        IadeSeri,
        IadeSira,
        IadeTarih,
        IskontoMatris,
        /// <summary>"True": leaving a customer for the list first asks the closing reason and km (FrmCariKapanis).</summary>
        KmKontrol,
        KontrolFaturaSil,
        KontrolFiyat,
        KontrolIskonto,
        /// <summary>WorkGroup's company and period codes, which its table and function names carry.</summary>
        MikroDonemNo,
        MikroFirmaKodu,
        OndalikBasamakSayisi,
        PlasiyerNo,
        /// <summary>The responsibility centre sent with each document.</summary>
        Responsibility,
        RouteBaglantisi,
        SADCK,
        SInCariFiyatNo,
        SRV_AUPD_TIME,
        SRV_SYNC,
        /// <summary>The web service address (default http://localhost:5370/WebService.asmx).</summary>
        SRV_URL,
        SatisSarti,
        SatisSeri,
        SatisSira,
        SatisTarih,
        SevkSeri,
        SevkSira,
        SevkTarih,
        SipFatListesi,
        SiparisMiktar,
        SiparisSeri,
        SiparisSira,
        SiparisTarih,
        /// <summary>When the last download succeeded; the next one asks only for stock, barcode, unit and address changes since then.</summary>
        SonSenkron,
        Stok_Evrak_Silebilir,
        /// <summary>Only stocks whose code starts with this text are downloaded (default: all).</summary>
        StokKodFiltre,
        TahsilatListesi,
        TahsilatSeri,
        TahsilatSira,
        TahsilatTarih,
        Tarih,
        /// <summary>This device's DEVICE_ID on the server (a number; default 1).</summary>
        TerminalNo,
        YetkilendirmeAktif,
        cFiyatNo,
        faturaIskontoEdit,
        faturaMiktarListele,
        faturaTarihiDegisebilir,
        fazla_teslimat_izni,
        frmalimgoster,
        seriFirma,
        sharedeleteisFA,
        siraNoMuhasebe,
        y1,
        y2,
        y4,
        yonetici
    }
}
