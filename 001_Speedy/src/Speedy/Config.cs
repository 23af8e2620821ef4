namespace Speedy
{
    public enum DocumentTypes : byte
    {
        SatisFaturasi = 0,
    }

    /// <summary>
    /// Configuration keys read with Config.GetValue; Config.ini stores each under its name.
    /// </summary>
    public enum CParams : byte
    {
        Server = 0,
        Db = 1,
        Auth = 2,
        user = 3,
        pwd = 4,
        ConStr = 5,
        SenkTime = 6,
        FirmsNo = 7,
        StoreNo = 8,
        Responsibility = 9,
        ProgramType = 10,
        newCustomerRoute = 11,
        newCustomerRouteWeek = 12,
        TemsilciBazindaRoute = 13,
        FaturayiIrsaliyeKaydet=14,
        /// <summary>
        /// The accounting package: "Mikro V15", "Mikro V14" or "WorkGroup".
        /// </summary>
        EntegrasyonPaketi = 15,
        MikroFirmaKodu = 16,
        MikroDonemNo = 17,
        HaftaSonu = 18,
        OlmayanCariEkle = 19,
        TemsilciBazindaCalis = 20,
        MikroSevkiyat = 21,
        /// <summary>
        /// Connection string of the accounting package's database, which holds the staging tables.
        /// </summary>
        ConnectionMikro = 22,
    }
}
