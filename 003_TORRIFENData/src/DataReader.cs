/*
 * Wraps a SQL Server Compact data reader so callers get a DbDataReader that also releases the
 * command that produced it when it is closed. Each constructor executes the given command at once
 * and keeps both the command and the reader it returned. Almost every member then forwards
 * straight to the inner reader. Close is where the wrapper adds work, so the wrapper owns the
 * command from construction on.
 */
using System;
using System.Data.SqlServerCe;
using System.Data.Common;
using System.Data;

namespace TORRIFEN.Data
{
	public class DataReader : DbDataReader, IDisposable
	{
		/// <summary>
		/// Inner reader that receives every forwarded call; IDisposable.Dispose sets it to null, so
		/// any member called after that throws.
		/// </summary>
		private SqlCeDataReader rd = null;
		/// <summary>
		/// Command kept only so Close can clear its parameters, close its connection and dispose
		/// it.
		/// </summary>
		private SqlCeCommand cmdInstance = null;

		/// <summary>
		/// If ExecuteReader throws, no wrapper exists, so the caller still has to close the
		/// command's connection itself.
		/// </summary>
		public DataReader(SqlCeCommand cmd)
		{
			this.cmdInstance = cmd;
			this.rd = cmd.ExecuteReader();
		}

        public DataReader(SqlCeCommand cmd, CommandBehavior behavior)
        {
            this.cmdInstance = cmd;
            this.rd = cmd.ExecuteReader(behavior);
        }

        #region Dispose
        /// <summary>
        /// Closing the reader is the only step that returns the command's connection, so callers
        /// must close or dispose it rather than drop it. The order clears parameters, closes the
        /// connection unless the command runs in a transaction, disposes the command, then closes
        /// the inner reader.
        /// </summary>
        public override void Close()
        {
            cmdInstance.Parameters.Clear();
            if (cmdInstance.Transaction == null)
                cmdInstance.Connection.Close();
            cmdInstance.Dispose();
            rd.Close();
        }

		/// <summary>
		/// Reached through IDisposable, as a using block on this type does; it runs the full Close
		/// sequence, then drops the inner reader and suppresses finalization.
		/// </summary>
		void IDisposable.Dispose()
		{
			this.Close();
			this.rd = null;
			GC.SuppressFinalize(this);
		}
		#endregion


		#region override

		/// <summary>
		/// Every member from here on passes through unchanged, so errors for a bad ordinal, a
		/// DBNull value or a closed reader come from the inner reader.
		/// </summary>
		public override int Depth
		{
			get { return rd.Depth;}
		}

		public override int FieldCount
		{
			get { return rd.FieldCount; }
		}

		public override bool GetBoolean(int ordinal)
		{
			return rd.GetBoolean(ordinal);
		}

		public override byte GetByte(int ordinal)
		{
			return rd.GetByte(ordinal);
		}

		public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
		{
			return rd.GetBytes(ordinal,dataOffset, buffer,bufferOffset,length);
		}

		public override char GetChar(int ordinal)
		{
			return rd.GetChar(ordinal);
		}

		public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
		{
			return rd.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
		}

		public override string GetDataTypeName(int ordinal)
		{
			return rd.GetDataTypeName(ordinal);
		}

		public override DateTime GetDateTime(int ordinal)
		{
			return rd.GetDateTime(ordinal);
		}

		public override decimal GetDecimal(int ordinal)
        {
            return rd.GetDecimal(ordinal);
		}

		public override double GetDouble(int ordinal)
		{
			return rd.GetDouble(ordinal);
		}

		public override System.Collections.IEnumerator GetEnumerator()
		{
			return rd.GetEnumerator();
		}

		public override Type GetFieldType(int ordinal)
		{
			return rd.GetFieldType(ordinal);
		}

		public override float GetFloat(int ordinal)
		{
			return rd.GetFloat(ordinal);
		}

		public override Guid GetGuid(int ordinal)
		{
			return rd.GetGuid(ordinal);
		}

		public override short GetInt16(int ordinal)
		{
			return rd.GetInt16(ordinal);
		}

		public override int GetInt32(int ordinal)
		{
			return rd.GetInt32(ordinal);
		}

		public override long GetInt64(int ordinal)
		{
			return rd.GetInt64(ordinal);
		}

		public override string GetName(int ordinal)
		{
			return rd.GetName(ordinal);
		}

		public override int GetOrdinal(string name)
		{
			return rd.GetOrdinal(name);
		}

		public override DataTable GetSchemaTable()
		{
			return rd.GetSchemaTable();
		}

		public override string GetString(int ordinal)
		{
			return rd.GetString(ordinal);
		}

		public override object GetValue(int ordinal)
		{
			return rd.GetValue(ordinal);
		}

		public override int GetValues(object[] values)
		{
			return rd.GetValues(values);
		}

		public override bool HasRows
		{
			get
			{
				return rd.HasRows;
			}
			
		}

		/// <summary>
		/// Reports only the inner reader's state, which Close changes as its last step.
		/// </summary>
		public override bool IsClosed
		{
			get { return rd.IsClosed; }
		}

		public override bool IsDBNull(int ordinal)
		{
			return rd.IsDBNull(ordinal);
		}

		public override bool NextResult()
		{
			return rd.NextResult();
		}

		public override bool Read()
		{
			return rd.Read();
		}

		public override int RecordsAffected
		{
			get { return rd.RecordsAffected; }
		}

		public override object this[string name]
		{
			get { return rd[name]; }
		}

		public override object this[int ordinal]
		{
			get { return rd[ordinal]; }
		}

        #endregion

    }
}
