using TORRIFEN.Functions;

namespace Speedy
{
    /// <summary>
    /// Mikro V14: as syncMikroV12, but its customer list carries the risk limit from the
    /// customer's guarantees (MikroV14Sql.CariSql).
    /// </summary>
    public class syncMikroV14 : syncMikroV12
    {
        public override string CariListeSql() { return new MikroV14Sql().CariSql; }
    }
}
