// Stand-in for System.Data.SqlServerCe (SQL Server Compact), which can't be had on Mono/Linux: the local
// database db.sdf is an SQLite file reached through Mono.Data.Sqlite. This part: the command (SQL CE text is
// translated to SQLite's before it runs), its parameters, and the data adapter.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    /// <summary>
    /// Runs SQL CE command text on SQLite: each execution builds a new SQLite command from the
    /// translated text and the parameters' names and values, and readers, scalars and the adapter
    /// all go through that same path. CommandType is stored but never read, so TableDirect text is
    /// still run as SQL here, unlike SQL Server Compact, which opens the named table.
    /// </summary>
    public sealed class SqlCeCommand : DbCommand
    {
        SqlCeConnection connection;
        readonly SqlCeParameterCollection parameters = new SqlCeParameterCollection();

        public SqlCeCommand() { }
        public SqlCeCommand(string commandText, SqlCeConnection connection) { CommandText = commandText; this.connection = connection; }

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }

        public new SqlCeConnection Connection { get { return connection; } set { connection = value; } }
        protected override DbConnection DbConnection { get { return connection; } set { connection = (SqlCeConnection)value; } }
        public new SqlCeParameterCollection Parameters { get { return parameters; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }
        public new SqlCeTransaction Transaction { get; set; }
        protected override DbTransaction DbTransaction { get { return Transaction; } set { Transaction = (SqlCeTransaction)value; } }

        public override void Cancel() { }
        public override void Prepare() { }
        public new SqlCeParameter CreateParameter() { return new SqlCeParameter(); }
        protected override DbParameter CreateDbParameter() { return CreateParameter(); }

        public override int ExecuteNonQuery()
        {
            bool catalog;
            using (var k = Build(out catalog))
                return Run(() => k.ExecuteNonQuery());
        }

        public override object ExecuteScalar()
        {
            using (var r = ExecuteReader())
                return r.Read() ? r.GetValue(0) : null;
        }

        public new SqlCeDataReader ExecuteReader() { return Reader(false); }
        /// <summary>
        /// The behavior argument is ignored, so CommandBehavior.CloseConnection leaves the
        /// connection open when the reader closes, unlike SQL Server Compact, which honors it.
        /// </summary>
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return Reader(false); }

        /// <summary>A reader over the result; buffered (read whole at once) for the catalog views and when asked.</summary>
        internal SqlCeDataReader Reader(bool buffered)
        {
            bool catalog;
            var k = Build(out catalog);
            try
            {
                var r = new SqlCeDataReader(connection, k, Run(() => k.ExecuteReader()));
                if (buffered || catalog) r.Buffer();
                return r;
            }
            catch
            {
                k.Dispose();
                throw;
            }
        }

        SqliteCommand Build(out bool catalog)
        {
            if (connection == null || connection.Inner == null)
                throw new InvalidOperationException("ExecuteReader requires an open and available Connection.");
            var k = connection.Inner.CreateCommand();
            k.CommandText = SqlCeDialect.Translate(CommandText, out catalog);
            foreach (SqlCeParameter p in parameters)
            {
                string name = p.ParameterName ?? "";
                if (!name.StartsWith("@")) name = "@" + name;
                k.Parameters.Add(new SqliteParameter(name, SqlCeDialect.ToSqlite(p.Value)));
            }
            return k;
        }

        /// <summary>Runs a step on SQLite; when an open reader holds a table a statement needs (DROP TABLE), the open
        /// readers are read to their end into memory and the step is tried again, as SQL CE allows it.</summary>
        internal T Run<T>(Func<T> step)
        {
            // SQLite would wait out its busy timeout before it reports the lock: read the readers in first.
            if (connection.OpenReaders.Count > 0 && (CommandText ?? "").TrimStart().StartsWith("DROP", StringComparison.OrdinalIgnoreCase))
                foreach (var r in connection.OpenReaders.ToArray()) r.Buffer();
            try { return step(); }
            catch (SqliteException e) when (e.ErrorCode == SQLiteErrorCode.Locked && connection.OpenReaders.Count > 0)
            {
                foreach (var r in connection.OpenReaders.ToArray()) r.Buffer();
                try { return step(); } catch (SqliteException e2) { throw new SqlCeException(e2.Message, e2); }
            }
            catch (SqliteException e) { throw new SqlCeException(e.Message, e); }
        }
    }

    public sealed class SqlCeParameter : DbParameter
    {
        public SqlCeParameter() { }
        public SqlCeParameter(string name, object value) { ParameterName = name; Value = value; }
        public SqlCeParameter(string name, SqlDbType dataType) { ParameterName = name; SqlDbType = dataType; }

        /// <summary>
        /// SqlDbType and DbType are kept apart here, and Build passes only the name and value to
        /// SQLite, so type, Size and Direction have no effect; in SQL Server Compact setting one
        /// type also sets the other.
        /// </summary>
        public SqlDbType SqlDbType { get; set; } = SqlDbType.NVarChar;
        public override DbType DbType { get; set; } = DbType.String;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; }
        public override int Size { get; set; }
        public override string SourceColumn { get; set; }
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { DbType = DbType.String; }
    }

    public sealed class SqlCeParameterCollection : DbParameterCollection
    {
        readonly List<SqlCeParameter> items = new List<SqlCeParameter>();

        public SqlCeParameter Add(SqlCeParameter value) { items.Add(value); return value; }
        public SqlCeParameter Add(string parameterName, SqlDbType type) { return Add(new SqlCeParameter(parameterName, type)); }
        public SqlCeParameter AddWithValue(string parameterName, object value) { return Add(new SqlCeParameter(parameterName, value)); }
        public override int Add(object value) { Add((SqlCeParameter)value); return items.Count - 1; }

        public new SqlCeParameter this[string parameterName]
        {
            get
            {
                int i = IndexOf(parameterName);
                if (i < 0) throw new IndexOutOfRangeException("No parameter named " + parameterName + ".");
                return items[i];
            }
            set { SetParameter(parameterName, value); }
        }

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return ((ICollection)items).SyncRoot; } }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains(value as SqlCeParameter); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf(value as SqlCeParameter); }
        public override int IndexOf(string parameterName)
        {
            string n = (parameterName ?? "").TrimStart('@');
            return items.FindIndex(p => string.Equals((p.ParameterName ?? "").TrimStart('@'), n, StringComparison.OrdinalIgnoreCase));
        }
        public override void Insert(int index, object value) { items.Insert(index, (SqlCeParameter)value); }
        public override void Remove(object value) { items.Remove(value as SqlCeParameter); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return this[parameterName]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (SqlCeParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value)
        {
            int i = IndexOf(parameterName);
            if (i < 0) Add(value); else items[i] = (SqlCeParameter)value;
        }
    }

    /// <summary>Fills DataTables; columns come typed (Int32, Double, DateTime, String), also computed ones, from their values.</summary>
    public sealed class SqlCeDataAdapter : DbDataAdapter
    {
        public SqlCeDataAdapter(string selectCommandText, SqlCeConnection selectConnection)
        {
            SelectCommand = new SqlCeCommand { CommandText = selectCommandText, Connection = selectConnection };
        }

        public new SqlCeCommand SelectCommand
        {
            get { return (SqlCeCommand)base.SelectCommand; }
            set { base.SelectCommand = value; }
        }

        protected override int Fill(DataTable[] dataTables, int startRecord, int maxRecords, IDbCommand command, CommandBehavior behavior)
        {
            using (var r = ((SqlCeCommand)command).Reader(true))
                return Fill(dataTables, r, startRecord, maxRecords);
        }
    }
}
