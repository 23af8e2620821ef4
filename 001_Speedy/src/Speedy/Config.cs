namespace Speedy
{
    public enum DocumentTypes : byte
    {
        SatisFaturasi = 0,
    }

    /// <summary>
    /// Configuration keys read with Config.GetValue. ProgramType, value 10, chooses the back end in
    /// dbCustomerPromotion.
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
        /// <summary>
        /// The numbers run from 0 to 14 with no gaps, and the underlying type is byte.
        /// </summary>
        FaturayiIrsaliyeKaydet=14,
    }
}
