using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Data;
using System.Collections;
namespace Speedy
{
    /// <summary>
    /// AddItem skips names already added through AddItem; Add, AddRange and the constructors bypass
    /// paramNames, so those names are not tracked.
    /// </summary>
    public class ParameterCollection : List<SqlParameter>
    {
        private List<string> paramNames = new List<string>();

        public ParameterCollection() : base() { }
        public ParameterCollection(int capacity) : base(capacity) { }
        public ParameterCollection(IEnumerable<SqlParameter> collection) : base(collection) { }

        public void AddItem(params SqlParameter[] parameters)
        {

            foreach (SqlParameter p in parameters)
            {
                // The check is case-sensitive, so "@Id" and "@id" are both kept; for an equal name
                // the first parameter wins and later ones are dropped, not replaced.
                if (!paramNames.Contains(p.ParameterName))
                {
                    this.Add(p);
                    paramNames.Add(p.ParameterName);
                }
            }

        }
    }

    /// <summary>
    /// Sql tablo parametreleri için yardımcı sınıf.
    /// </summary>
    public class Prm
    {
        /// <summary>
        /// SqlParameter yaratır ve döndürür.
        /// </summary>
        /// <param name="paramName">Parametrenin ismini içeren string.</param>
        /// <param name="type">Parametrenin tipi.</param>
        /// <returns>Oluşturulan parametre döndürülür.</returns>
        public static SqlParameter Get(string paramName, SqlDbType type)
        {
            // Value is left unset and must be assigned before the command runs.
            return new SqlParameter(paramName, type);
        }

        /// <summary>
        /// SqlParameter yaratır ve döndürür.
        /// </summary>
        ///<param name="paramName">Parametrenin ismini içeren string.</param>
        /// <param name="value">Parametrenin değeri.</param>
        /// <returns>Oluşturulan parametre döndürülür.</returns>
        public static SqlParameter Get(string paramName, object value)
        {
            // The type is inferred from the value. A literal 0 passed to Get binds to the
            // SqlDbType overload instead, because 0 converts to any enum; cast it to object.
            return new SqlParameter(paramName, value);
        }

        /// <summary>
        /// SqlParameter yaratır ve döndürür.
        /// </summary>
        /// <param name="paramName">Parametrenin ismini içeren string.</param>
        /// <param name="value">Parametrenin değeri.</param>
        /// <param name="type">Parametrenin tipi.</param>
        /// <returns>Oluşturulan parametre döndürülür.</returns>
        public static SqlParameter Get(string paramName, object value, SqlDbType type)
        {
            SqlParameter selectedParameter = new SqlParameter(paramName, type);
            selectedParameter.Value = value;
            return selectedParameter;
        }

        /// <summary>
        /// SqlParameter yaratır ve döndürür.
        /// </summary>
        /// <param name="paramName">Parametrenin ismini içeren string.</param>
        /// <param name="type">Parametrenin tipi.</param>
        /// <param name="size">Parametrenin boyutu.</param>
        /// <returns>Oluşturulan parametre döndürülür.</returns>
        public static SqlParameter Get(string paramName, SqlDbType type, int size)
        {
            // size is the maximum length for variable-length types, e.g. 50 for NVarChar(50).
            return new SqlParameter(paramName, type, size);
        }

        /// <summary>
        /// SqlParameter yaratır ve döndürür.
        /// </summary>
        /// <param name="paramName">Parametrenin ismini içeren string.</param>
        /// <param name="type">Parametrenin tipi.</param>
        /// <param name="value">Parametrenin değeri.</param>
        /// <param name="size">Parametrenin boyutu.</param>
        /// <returns>Oluşturulan parametre döndürülür.</returns>
        public static SqlParameter Get(string paramName, SqlDbType type, int size, object value)
        {
            // Value is set after construction so the declared type is kept instead of being
            // inferred.
            SqlParameter p = new SqlParameter(paramName, type, size);
            p.Value = value;
            return p;
        }

    }
}
