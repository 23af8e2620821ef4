/*
 * A list of SQL Server Compact parameters that skips duplicates by name when filled through
 * AddItem, which keeps a parallel list of the names already added.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlServerCe;

namespace TORRIFEN.Data
{
    public class ParameterCollection : List<SqlCeParameter>,IDisposable
    {
        List<String> paramNames = new List<string>();

        public ParameterCollection() : base() { }
        public ParameterCollection(int capacity) : base(capacity) { }
        public ParameterCollection(IEnumerable<SqlCeParameter> collection) : base(collection) { } 



        public void AddItem(params SqlCeParameter[] parameters)
        {
            foreach (SqlCeParameter parameter in parameters)
            if (!paramNames.Contains(parameter.ParameterName))
            {
                base.Add(parameter);
                paramNames.Add(parameter.ParameterName);
            }
        }


        /// <summary>
        /// Use ClearItems rather than Clear. Clear alone leaves the names behind, and AddItem would
        /// then refuse them.
        /// </summary>
        public void ClearItems()
        {
            this.Clear();
            paramNames.Clear();
        }

        /// <summary>
        /// Only suppresses finalization; neither the parameters nor the names are cleared.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

}
