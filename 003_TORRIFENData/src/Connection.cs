/*
 * Pairs an open SQL Server Compact connection with the time it was opened and a flag that marks
 * whether it serves a reader; Factory creates these records for the connections it tracks and
 * closes them later.
 */
using System;
using System.Data.SqlServerCe;

namespace TORRIFEN.Data
{
    public class Connection
    {
        SqlCeConnection ceConnection;

        public SqlCeConnection CeConnection
        {
            get { return ceConnection; }
            set { ceConnection = value; }
        }

        bool readerConnection;

        public bool isReader
        {
            get { return readerConnection; }
            set { readerConnection = value; }
        }

        DateTime openedAt;

        public DateTime startTime
        {
            get { return openedAt; }
            set { openedAt = value; }
        }

        /// <summary>
        /// isReader is not set here and stays false unless it is assigned.
        /// </summary>
        public Connection(SqlCeConnection cn, DateTime start)
        {
            CeConnection = cn;
            startTime = start;
        }
    }
}
