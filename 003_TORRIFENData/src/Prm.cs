/*
 * Static shortcuts that build SqlCeParameter objects from a name plus a type, a value and a size
 * in various combinations. The name is used exactly as given, and no '@' is added, unlike
 * Column.CreateParameter.
 */
using System.Data;
using System.Data.SqlServerCe;

namespace TORRIFEN.Data
{
    public class Prm
    {
        public static SqlCeParameter Get(string paramName, SqlDbType type)
        {
            return new SqlCeParameter(paramName, type);
        }

        /// <summary>
        /// The provider infers the parameter type from value. A SqlDbType argument binds to the
        /// (string, SqlDbType) overload instead, so an enum meant as a value has to be cast to
        /// object.
        /// </summary>
        public static SqlCeParameter Get(string paramName, object value)
        {
            return new SqlCeParameter(paramName, value);
        }

        public static SqlCeParameter Get(string paramName, object value, SqlDbType type)
        {
            SqlCeParameter p = new SqlCeParameter(paramName, type);
            p.Value = value;

            return p;
        }

        public static SqlCeParameter Get(string paramName, SqlDbType type, int size)
        {
            return new SqlCeParameter(paramName, type, size);
        }

        public static SqlCeParameter Get(string paramName, SqlDbType type, int size, object value)
        {
            SqlCeParameter p = new SqlCeParameter(paramName, type, size);
            p.Value = value;
            return p;
            
        }
    }
}
