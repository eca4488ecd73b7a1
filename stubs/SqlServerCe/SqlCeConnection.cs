// Stand-in for System.Data.SqlServerCe (SQL Server Compact), which can't be had on Mono/Linux: the local
// database db.sdf is an SQLite file reached through Mono.Data.Sqlite. This part: the connection (SQL CE
// connection strings), the engine that creates, compacts and repairs the file, and the exception type.
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    /// <summary>
    /// Holds one SQLite connection to the file named by Data Source, and the readers open on it,
    /// which Close closes before the file. Connection-string keys other than Data Source, such as a
    /// password, are ignored here, unlike SQL Server Compact, which honors them. ServerVersion
    /// reports the SQLite library's version rather than a SQL CE one.
    /// </summary>
    public sealed class SqlCeConnection : DbConnection
    {
        string connectionString = "";
        internal SqliteConnection Inner;
        internal readonly List<SqlCeDataReader> OpenReaders = new List<SqlCeDataReader>();

        public SqlCeConnection() { }

        public override string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value ?? ""; }
        }

        public override ConnectionState State { get { return Inner == null ? ConnectionState.Closed : ConnectionState.Open; } }
        public override string DataSource { get { return PathOf(connectionString); } }
        public override string Database { get { return DataSource; } }
        public override string ServerVersion { get { return SqliteConnection.SQLiteVersion; } }

        public override void Open()
        {
            if (Inner != null) throw new InvalidOperationException("The connection is already open.");
            Inner = OpenFile(PathOf(connectionString));
        }

        public override void Close()
        {
            foreach (var r in OpenReaders.ToArray()) r.Close();
            if (Inner != null) Inner.Close();
            Inner = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }
        public new SqlCeTransaction BeginTransaction() { return new SqlCeTransaction(this); }
        /// <summary>
        /// The isolation level argument is ignored: the transaction is SQLite's own and always
        /// reports Serializable, whereas SQL Server Compact starts the level asked for.
        /// </summary>
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return BeginTransaction(); }
        protected override DbCommand CreateDbCommand() { return new SqlCeCommand { Connection = this }; }

        /// <summary>The file named by "Data Source" in a SQL CE connection string (quoted or not; other keys are ignored).</summary>
        internal static string PathOf(string connectionString)
        {
            var b = new DbConnectionStringBuilder { ConnectionString = connectionString ?? "" };
            object v;
            string path = b.TryGetValue("Data Source", out v) ? Convert.ToString(v).Trim() : "";
            if (path == "") throw new SqlCeException("The connection string names no Data Source.");
            // The program writes Windows paths (program folder & "\db.sdf"); SQLite opens them as given.
            return Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
        }

        /// <summary>Opens an existing database file; a missing or unreadable file fails here, as SQL CE fails in Open.</summary>
        internal static SqliteConnection OpenFile(string path)
        {
            SqlCeDialect.Register();
            if (!File.Exists(path)) throw new SqlCeException("The database file cannot be found. [ Data Source = " + path + " ]");
            var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path }.ConnectionString);
            try
            {
                c.Open();
                using (var k = c.CreateCommand())
                {
                    k.CommandText = "SELECT count(*) FROM sqlite_master";
                    k.ExecuteScalar();
                }
                return c;
            }
            catch (SqliteException e)
            {
                c.Dispose();
                throw new SqlCeException("The database file is not valid: " + e.Message, e);
            }
        }
    }

    /// <summary>A local transaction: SQLite's own on the connection, which every command on it then runs in.</summary>
    public sealed class SqlCeTransaction : DbTransaction
    {
        readonly SqlCeConnection connection;
        readonly SqliteTransaction inner;

        internal SqlCeTransaction(SqlCeConnection connection)
        {
            this.connection = connection;
            inner = connection.Inner.BeginTransaction();
        }

        public override IsolationLevel IsolationLevel { get { return IsolationLevel.Serializable; } }
        protected override DbConnection DbConnection { get { return connection; } }
        public override void Commit() { inner.Commit(); }
        public override void Rollback() { inner.Rollback(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) inner.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// SQL Server Compact's RepairOption has more members, such as DeleteCorruptedRows; this stub
    /// has only this one.
    /// </summary>
    public enum RepairOption
    {
        RecoverCorruptedRows = 1,
    }

    /// <summary>
    /// Carries only a message and an inner exception; SQL Server Compact's exception also has an
    /// Errors collection and native error numbers, which this stub lacks.
    /// </summary>
    public sealed class SqlCeException : DbException
    {
        public SqlCeException(string message) : base(message) { }
        public SqlCeException(string message, Exception inner) : base(message, inner) { }
    }

    /// <summary>Creates, compacts and repairs a database file; Compact and Repair write a new file.</summary>
    public sealed class SqlCeEngine : IDisposable
    {
        readonly string connectionString;

        public SqlCeEngine(string connectionString) { this.connectionString = connectionString; }

        public void CreateDatabase()
        {
            string path = SqlCeConnection.PathOf(connectionString);
            if (File.Exists(path)) throw new SqlCeException("The database file already exists. [ Data Source = " + path + " ]");
            SqliteConnection.CreateFile(path);
        }

        public void Compact(string destConnectionString)
        {
            string source = SqlCeConnection.PathOf(connectionString);
            using (var c = SqlCeConnection.OpenFile(source))
            {
                if (string.IsNullOrEmpty(destConnectionString)) { Run(c, "VACUUM", null); return; }
                Run(c, "VACUUM INTO @target", Target(destConnectionString));
            }
        }

        /// <summary>Copies the database into a new file; rows that can't be read any more are left behind.</summary>
        public void Repair(string destConnectionString, RepairOption option)
        {
            // The option argument is never read: a whole-file copy is tried first, then a
            // table-by-table copy in which a table's rows after its first failing read or write
            // are left behind, whatever option is passed, unlike SQL Server Compact, which acts on
            // it.
            string target = Target(destConnectionString);
            using (var src = SqlCeConnection.OpenFile(SqlCeConnection.PathOf(connectionString)))
            {
                try { Run(src, "VACUUM INTO @target", target); return; }
                catch (SqlCeException) { if (File.Exists(target)) File.Delete(target); }
                SqliteConnection.CreateFile(target);
                using (var dst = SqlCeConnection.OpenFile(target))
                using (var tx = dst.BeginTransaction())
                {
                    var tables = new List<string>();
                    using (var k = src.CreateCommand())
                    {
                        k.CommandText = "SELECT type, name, sql FROM sqlite_master WHERE sql IS NOT NULL AND substr(name, 1, 7) <> 'sqlite_' ORDER BY type = 'index'";
                        using (var r = k.ExecuteReader())
                            while (r.Read())
                            {
                                Run(dst, r.GetString(2), null);
                                if (r.GetString(0) == "table") tables.Add(r.GetString(1));
                            }
                    }
                    foreach (var t in tables) CopyRows(src, dst, t);
                    tx.Commit();
                }
            }
        }

        static void CopyRows(SqliteConnection src, SqliteConnection dst, string table)
        {
            using (var read = src.CreateCommand())
            using (var write = dst.CreateCommand())
            {
                read.CommandText = "SELECT * FROM \"" + table + "\"";
                try
                {
                    using (var r = read.ExecuteReader())
                    {
                        var names = new List<string>();
                        for (int i = 0; i < r.FieldCount; i++) names.Add("@p" + i);
                        write.CommandText = "INSERT INTO \"" + table + "\" VALUES (" + string.Join(",", names) + ")";
                        var values = new object[r.FieldCount];
                        while (r.Read())
                        {
                            for (int i = 0; i < values.Length; i++) values[i] = r.GetValue(i);
                            write.Parameters.Clear();
                            for (int i = 0; i < values.Length; i++) write.Parameters.Add(new SqliteParameter(names[i], SqlCeDialect.ToSqlite(values[i])));
                            write.ExecuteNonQuery();
                        }
                    }
                }
                catch (SqliteException) { }
                catch (FormatException) { }
            }
        }

        static string Target(string destConnectionString)
        {
            string path = SqlCeConnection.PathOf(destConnectionString);
            if (File.Exists(path)) throw new SqlCeException("The database file already exists. [ Data Source = " + path + " ]");
            return path;
        }

        static void Run(SqliteConnection c, string sql, string target)
        {
            try
            {
                using (var k = c.CreateCommand())
                {
                    k.CommandText = sql;
                    if (target != null) k.Parameters.Add(new SqliteParameter("@target", target));
                    k.ExecuteNonQuery();
                }
            }
            catch (SqliteException e) { throw new SqlCeException(e.Message, e); }
        }

        public void Dispose() { }
    }
}
