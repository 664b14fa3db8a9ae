// Stand-in for CSLA .NET: Csla.Data.SafeDataReader, written from this code's calls.
using System;
using System.Data;

namespace Csla.Data
{
    /// <summary>
    /// Wraps a data reader so that DBNull reads as the type's empty value: "" for text, 0 for numbers,
    /// False, Guid.Empty, DateTime.MinValue; columns can be read by name.
    /// </summary>
    public class SafeDataReader : IDataReader
    {
        private readonly IDataReader _dataReader;
        private bool _disposed;

        public SafeDataReader(IDataReader dataReader)
        {
            _dataReader = dataReader;
        }

        /// <summary>The wrapped reader.</summary>
        protected IDataReader DataReader => _dataReader;

        /// <summary>When True, a row the reader fails to load is skipped instead of raising the error.</summary>
        public bool IgnoreRowLoadErrors { get; set; }

        public virtual bool Read()
        {
            int failures = 0;
            while (true)
            {
                try
                {
                    return _dataReader.Read();
                }
                catch (Exception) when (IgnoreRowLoadErrors && ++failures < 1000)
                {
                }
            }
        }

        public virtual string GetString(string name) => GetString(GetOrdinal(name));
        public virtual string GetString(int i) => _dataReader.IsDBNull(i) ? string.Empty : _dataReader.GetString(i);

        public virtual Guid GetGuid(string name) => GetGuid(GetOrdinal(name));
        public virtual Guid GetGuid(int i) => _dataReader.IsDBNull(i) ? Guid.Empty : _dataReader.GetGuid(i);

        public virtual bool GetBoolean(string name) => GetBoolean(GetOrdinal(name));
        public virtual bool GetBoolean(int i) => !_dataReader.IsDBNull(i) && _dataReader.GetBoolean(i);

        public virtual byte GetByte(string name) => GetByte(GetOrdinal(name));
        public virtual byte GetByte(int i) => _dataReader.IsDBNull(i) ? (byte)0 : _dataReader.GetByte(i);

        public virtual short GetInt16(string name) => GetInt16(GetOrdinal(name));
        public virtual short GetInt16(int i) => _dataReader.IsDBNull(i) ? (short)0 : _dataReader.GetInt16(i);

        public virtual int GetInt32(string name) => GetInt32(GetOrdinal(name));
        public virtual int GetInt32(int i) => _dataReader.IsDBNull(i) ? 0 : _dataReader.GetInt32(i);

        public virtual long GetInt64(string name) => GetInt64(GetOrdinal(name));
        public virtual long GetInt64(int i) => _dataReader.IsDBNull(i) ? 0L : _dataReader.GetInt64(i);

        public virtual float GetFloat(string name) => GetFloat(GetOrdinal(name));
        public virtual float GetFloat(int i) => _dataReader.IsDBNull(i) ? 0f : _dataReader.GetFloat(i);

        public virtual double GetDouble(string name) => GetDouble(GetOrdinal(name));
        public virtual double GetDouble(int i) => _dataReader.IsDBNull(i) ? 0d : _dataReader.GetDouble(i);

        public virtual decimal GetDecimal(string name) => GetDecimal(GetOrdinal(name));
        public virtual decimal GetDecimal(int i) => _dataReader.IsDBNull(i) ? 0m : _dataReader.GetDecimal(i);

        public virtual DateTime GetDateTime(string name) => GetDateTime(GetOrdinal(name));
        public virtual DateTime GetDateTime(int i) => _dataReader.IsDBNull(i) ? DateTime.MinValue : _dataReader.GetDateTime(i);

        /// <summary>A date stored as UTC: the value with Kind Utc (DateTime.MinValue, Utc, for DBNull).</summary>
        public virtual DateTime GetDateTimeUtc(string name) => GetDateTimeUtc(GetOrdinal(name));
        public virtual DateTime GetDateTimeUtc(int i) => DateTime.SpecifyKind(GetDateTime(i), DateTimeKind.Utc);

        /// <summary>A date that is empty for DBNull.</summary>
        public virtual SmartDate GetSmartDate(string name, bool minIsEmpty) => GetSmartDate(GetOrdinal(name), minIsEmpty);
        public virtual SmartDate GetSmartDate(int i, bool minIsEmpty)
            => _dataReader.IsDBNull(i) ? new SmartDate(minIsEmpty) : new SmartDate(_dataReader.GetDateTime(i), minIsEmpty);

        public virtual char GetChar(string name) => GetChar(GetOrdinal(name));
        public virtual char GetChar(int i) => _dataReader.IsDBNull(i) ? char.MinValue : _dataReader.GetChar(i);

        /// <summary>The value, or Nothing for DBNull.</summary>
        public virtual object GetValue(string name) => GetValue(GetOrdinal(name));
        public virtual object GetValue(int i) => _dataReader.IsDBNull(i) ? null : _dataReader.GetValue(i);

        public virtual bool IsDBNull(string name) => IsDBNull(GetOrdinal(name));
        public virtual bool IsDBNull(int i) => _dataReader.IsDBNull(i);

        public virtual int GetOrdinal(string name) => _dataReader.GetOrdinal(name);

        public virtual long GetBytes(int i, long fieldOffset, byte[] buffer, int bufferoffset, int length)
            => _dataReader.IsDBNull(i) ? 0 : _dataReader.GetBytes(i, fieldOffset, buffer, bufferoffset, length);

        public virtual long GetChars(int i, long fieldoffset, char[] buffer, int bufferoffset, int length)
            => _dataReader.IsDBNull(i) ? 0 : _dataReader.GetChars(i, fieldoffset, buffer, bufferoffset, length);

        public object this[string name] => GetValue(name);
        public object this[int i] => GetValue(i);

        public int FieldCount => _dataReader.FieldCount;
        public int Depth => _dataReader.Depth;
        public bool IsClosed => _dataReader.IsClosed;
        public int RecordsAffected => _dataReader.RecordsAffected;
        public string GetName(int i) => _dataReader.GetName(i);
        public string GetDataTypeName(int i) => _dataReader.GetDataTypeName(i);
        public Type GetFieldType(int i) => _dataReader.GetFieldType(i);
        public int GetValues(object[] values) => _dataReader.GetValues(values);
        public IDataReader GetData(int i) => _dataReader.GetData(i);
        public DataTable GetSchemaTable() => _dataReader.GetSchemaTable();
        public bool NextResult() => _dataReader.NextResult();
        public void Close() => _dataReader.Close();

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (_disposed) return;
            _disposed = true;
            if (disposing && _dataReader != null) _dataReader.Dispose();
        }
    }
}
