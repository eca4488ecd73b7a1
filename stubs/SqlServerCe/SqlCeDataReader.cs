// Stand-in for System.Data.SqlServerCe (SQL Server Compact), which can't be had on Mono/Linux: the local
// database db.sdf is an SQLite file reached through Mono.Data.Sqlite. This part: the reader, which gives values
// as SQL CE does (INT as Int32, FLOAT as Double, DATETIME as DateTime, nVARCHAR as String, NULL as DBNull),
// also for computed columns such as COUNT(*) or MAX(date).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    /// <summary>
    /// Wraps a Mono.Data.Sqlite reader, reporting Int64 columns as Int32 and passing values through
    /// SqlCeDialect.FromSqlite; rows stream from SQLite until Buffer, unlike SQL CE's reader,
    /// copies the rest into a queue, frees the SQLite reader and command, and types columns with no
    /// declared type from their values.
    /// </summary>
    public sealed class SqlCeDataReader : DbDataReader
    {
        readonly SqlCeConnection connection;
        SqliteCommand command;
        SqliteDataReader inner;
        readonly string[] names, declared;
        readonly bool[] untyped;
        readonly Type[] types;
        readonly Dictionary<string, int> ordinals = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        readonly int recordsAffected;
        Queue<object[]> buffered;
        object[] current;
        bool closed;

        internal SqlCeDataReader(SqlCeConnection connection, SqliteCommand command, SqliteDataReader inner)
        {
            this.connection = connection;
            this.command = command;
            this.inner = inner;
            int n = inner.FieldCount;
            names = new string[n]; declared = new string[n]; untyped = new bool[n]; types = new Type[n];
            for (int i = 0; i < n; i++)
            {
                names[i] = inner.GetName(i);
                if (!ordinals.ContainsKey(names[i])) ordinals[names[i]] = i;
                declared[i] = inner.GetDataTypeName(i) ?? "";
                untyped[i] = declared[i] == "";
                Type t;
                try { t = inner.GetFieldType(i); } catch (Exception) { t = typeof(object); }
                types[i] = t == typeof(long) ? typeof(int) : t;
            }
            recordsAffected = inner.RecordsAffected;
            connection.OpenReaders.Add(this);
        }

        /// <summary>Reads the rest of the result into memory and lets SQLite go; computed columns take the type of their values.</summary>
        internal void Buffer()
        {
            if (inner == null) return;
            var rows = new Queue<object[]>();
            while (Step()) rows.Enqueue(Fetch());
            Release();
            buffered = rows;
            for (int i = 0; i < types.Length; i++)
            {
                if (!untyped[i]) continue;
                Type t = null;
                foreach (var row in rows)
                {
                    if (row[i] is DBNull) continue;
                    var vt = row[i].GetType();
                    // Merges the value types of a column with no declared type, so int with double
                    // gives double and int with string gives object; a column whose values are all
                    // null keeps the type SQLite reported.
                    t = t == null || t == vt ? vt : IsNumber(t) && IsNumber(vt) ? typeof(double) : typeof(object);
                }
                if (t == null) continue;
                types[i] = t;
                if (t == typeof(double))
                    foreach (var row in rows)
                        if (!(row[i] is DBNull)) row[i] = Convert.ToDouble(row[i], CultureInfo.InvariantCulture);
            }
        }

        static bool IsNumber(Type t) { return t == typeof(int) || t == typeof(long) || t == typeof(double); }

        bool Step()
        {
            try { return inner.Read(); }
            catch (SqliteException e) { throw new SqlCeException(e.Message, e); }
        }

        object[] Fetch()
        {
            var row = new object[names.Length];
            for (int i = 0; i < row.Length; i++)
                row[i] = SqlCeDialect.FromSqlite(inner.GetValue(i), untyped[i]);
            return row;
        }

        void Release()
        {
            connection.OpenReaders.Remove(this);
            if (inner != null) inner.Close();
            if (command != null) command.Dispose();
            inner = null;
            command = null;
        }

        public override bool Read()
        {
            if (closed) throw new InvalidOperationException("Invalid attempt to Read when the reader is closed.");
            current = null;
            if (buffered != null)
            {
                if (buffered.Count > 0) current = buffered.Dequeue();
            }
            else if (inner != null)
            {
                if (Step()) current = Fetch(); else Release();
            }
            return current != null;
        }

        public override void Close()
        {
            if (closed) return;
            Release();
            buffered = null;
            current = null;
            closed = true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public override object GetValue(int ordinal)
        {
            if (current == null) throw new InvalidOperationException("No data exists for the row/column.");
            return current[ordinal];
        }

        public override int GetOrdinal(string name)
        {
            int i;
            if (name == null || !ordinals.TryGetValue(name, out i)) throw new IndexOutOfRangeException(name);
            return i;
        }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override int FieldCount { get { return names.Length; } }
        public override string GetName(int ordinal) { return names[ordinal]; }
        public override Type GetFieldType(int ordinal) { return types[ordinal]; }
        public override string GetDataTypeName(int ordinal) { return declared[ordinal] != "" ? declared[ordinal] : types[ordinal].Name; }
        public override bool IsDBNull(int ordinal) { return GetValue(ordinal) is DBNull; }
        public override string GetString(int ordinal) { return (string)GetValue(ordinal); }
        /// <summary>
        /// These getters convert with Convert, so a text or double value comes back as a number,
        /// whereas SQL CE's typed getters do no conversion and throw InvalidCastException on a type
        /// mismatch.
        /// </summary>
        public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture); }
        public override DateTime GetDateTime(int ordinal) { return (DateTime)GetValue(ordinal); }
        public override Guid GetGuid(int ordinal) { return (Guid)GetValue(ordinal); }
        /// <summary>
        /// Throws, while SQL CE's reader copies bytes and characters here; GetSchemaTable likewise
        /// throws where SQL CE returns a schema table.
        /// </summary>
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { throw new NotSupportedException(); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { throw new NotSupportedException(); }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, names.Length);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override int Depth { get { return 0; } }
        public override bool HasRows { get { return current != null || (buffered != null ? buffered.Count > 0 : inner != null && inner.HasRows); } }
        public override bool IsClosed { get { return closed; } }
        public override int RecordsAffected { get { return recordsAffected; } }
        public override bool NextResult() { return false; }
        public override DataTable GetSchemaTable() { throw new NotSupportedException(); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
    }
}
