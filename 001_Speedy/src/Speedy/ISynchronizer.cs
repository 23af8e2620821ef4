/*
 * Declares the contract for a synchronizer and the enums its members take. Document-type codes are
 * exposed as int arrays and two string codes are set-only. The other members either add records,
 * taking long positional parameter lists and returning a string, or answer lookups such as the
 * highest number, whether a record exists and vade. SyncEvrakTipi selects the record kind for
 * MaxEvrakNo and EvrakVarmi. TahsilatTipi does the same for TahsilatEkle, TediyeEkle and
 * TahsilatReferansNo, and ListeTipleri picks the list that ListeLoadData returns.
 */
using System;
using System.Collections.Generic;

namespace Speedy
{
    public interface ISynchronizer
    {
        /// <summary>
        /// Each property is an array rather than a single int, so it can carry more than one code.
        /// The Satis, Alis and Iade groups come in CariHar and StokHar pairs.
        /// </summary>
        int[] SatisFaturasi_CariHar_EvrakTipi { get; }
        int[] SatisFaturasi_StokHar_EvrakTipi { get; }

        int[] AlisFaturasi_CariHar_EvrakTipi { get; }
        int[] AlisFaturasi_StokHar_EvrakTipi { get; }

        int[] SatisIrsaliyesi_StokHar_EvrakTipi { get; }

        int[] IadeFaturasi_CariHar_EvrakTipi { get; }
        int[] IadeFaturasi_StokHar_EvrakTipi { get; }

        int[] AlinanSiparisEvrakTipi { get; }
        int[] SatisIadeFaturasi_CariHar_EvrakTipi { get; }
        int[] SatisIadeFaturasi_StokHar_EvrakTipi { get; }
        int[] AlisIadeFaturasi_CariHar_EvrakTipi { get; }
        int[] AlisIadeFaturasi_StokHar_EvrakTipi { get; }
        int[] DepoSevkEvrakTipi { get; }
        int[] TahsilatEvrakTipi { get; }

        /// <summary>
        /// Both codes are set-only, so callers can assign them through this interface but can never
        /// read them back from it.
        /// </summary>
        string DonemKod { set; }
        string FrimaKod { set; }

        /// <summary>
        /// normal_iade is an int here, while CariHarKaydet takes it as a bool. The trailing
        /// adresNo, tevkifatTipi, DovizID and DovizKur are not in DepoSevkEkle, which instead ends
        /// with bool sonlandir.
        /// </summary>
        string SharEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, int odeme, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            string ref_rec, string ref_dbc, decimal fiyat, string belge_no, string firma_no, string sube_no, int adresNo, int tevkifatTipi, int DovizID, decimal DovizKur);

        string DepoSevkEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, int odeme, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            string ref_rec, string ref_dbc, decimal fiyat, string belge_no, string firma_no, string sube_no, bool sonlandir);

        string NormalSipEkle(DateTime evrak_tarih, string seri, int sira, int satir, string stok_kod,
            string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no, int _adresno);

        /// <summary>
        /// dovizKur and DovizKur are distinct parameters because C# names are case-sensitive, so a
        /// named argument must match the casing of the one it targets. Likewise, dovizCinsi and
        /// DovizID are separate values.
        /// </summary>
        string AlinanSipEkle(DateTime evrak_tarih, string seri, int sira, int satir, string stok_kod,
            string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no, int dovizCinsi, decimal dovizKur, int DovizID, decimal DovizKur, int adresno);


        /// <summary>
        /// ProformaSipEkle and SubeSipEkle share an identical signature, and unlike SharEkle
        /// neither takes odeme.
        /// </summary>
        string ProformaSipEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no);

        string SubeSipEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no);

        /// <summary>
        /// tevkifatTutari carries decimal amounts keyed by string. vade here is an int, whereas
        /// TahsilatEkle takes it as a DateTime.
        /// </summary>
        string CariHarKaydet(int tip, int cins, bool normal_iade
                    , int evrak_tip, string seri, int sira, DateTime tarih, string belge_no, string carikod
                    , decimal aratoplam, decimal meblag, decimal isk1, decimal isk2, decimal isk3, decimal isk4, decimal isk5, decimal isk6
                    , decimal vergi1, decimal vergi2, decimal vergi3, decimal vergi4, decimal vergi5, decimal vergi6
                    , string firma_no, string sube_no, int vade, string srmKod, string depoKod, string plasiyerKod
                    , string kasaKodu, string aciklama, bool yazdirildi, Dictionary<string, decimal> tevkifatTutari);

        /// <summary>
        /// TahsilatEkle and TediyeEkle have identical parameter lists, so only the method called
        /// tells the two apart.
        /// </summary>
        string TahsilatEkle(TahsilatTipi tahsilatTipi, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu
                            , string kasaHizKod, decimal meblag, string refNo, string srmMerkez, DateTime vade, string bankaAdi
                            , string subeAdi, string hesapNo, string kesideYeri, string kartNo, string cekNo, string depoKod, string plasiyerKod);

        string TediyeEkle(TahsilatTipi tahsilatTipi, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu
                            , string kasaHizKod, decimal meblag, string refNo, string srmMerkez, DateTime vade, string bankaAdi
                            , string subeAdi, string hesapNo, string kesideYeri, string kartNo, string cekNo, string depoKod, string plasiyerKod);

        string TahsilatReferansNo(TahsilatTipi tip);

        string CariListeSql();
        string RouteListeSql();
        string RouteOlmayanCariler(int hafta);
        string EvrakListesi(bool tumu);

        /// <summary>
        /// urun listesi tablosu alanlari unicode da bakiniz
        /// </summary>
        string UrunPromosyonListesi();

        /// <param name="filtre">Filtre result filtresi icin kullanilir. </param>
        System.Data.DataTable ListeLoadData(ListeTipleri tip,string filtre);
        string CariPromosyonListesi();
        
        /// <summary>
        /// temsilciBazindaRoute tablosu olusturur. Temsilcinin alt hiyerarsisindeki kullanicilar icin ayri route gun ayarlanmamis ise temsilcinin route sunu once kullanicilar icin ekler hata almamak icin
        /// </summary>
        string TemsilciBazindaRoute();

        /// <summary>
        /// Reading an absent key through the indexer throws KeyNotFoundException; TryGetValue
        /// avoids that.
        /// </summary>
        Dictionary<int, int> KdvSira { get; }
        int MaxEvrakNo(SyncEvrakTipi tip, string seri);
        bool EvrakVarmi(string seri, int sira,SyncEvrakTipi tip);
        int CariVade(string carikod);
        bool AdresVarmi(string CariKod);
        bool RouteControl(int CariID, int AdresID);
    }

    /// <summary>
    /// Members take implicit values 0 to 5 in declaration order, so reordering them changes the
    /// number any cast value relies on.
    /// </summary>
    public enum SyncEvrakTipi
    {
        SatisFaturasi,
        AlinanSiparis,
        Tahsilat,
        IadeFaturasi,
        Transfer,
        DepoSiarpis
    }

    /// <summary>
    /// Explicit values break declaration order: Nakit is 0, KrediKarti 1, Cek 2, Senet 4 and Havale
    /// 3. So casting TahsilatTipi.Senet to byte gives 4, even though it is listed before Havale.
    /// </summary>
    public enum TahsilatTipi : byte
    {
        Nakit,
        KrediKarti,
        Cek,
        Senet = 4,
        Havale = 3
    }

    /// <summary>
    /// Backed by byte with implicit values 0 through 5, from CariKodu to Terminal.
    /// </summary>
    public enum ListeTipleri : byte
    {
        CariKodu,
        CariAdi,
        StokKodu,
        StokAdi,
        Barkod,
        Terminal
    }

    /// <summary>
    /// Mikro is 0 and WorkGroup is 1, by declaration order.
    /// </summary>
    public enum ProgramType
    {
        Mikro,
        WorkGroup
    }
}
