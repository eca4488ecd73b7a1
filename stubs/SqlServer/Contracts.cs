// Stand-in for the ERP's Microsoft SQL Server (test/development replacement, not the real server).
// Contracts between the TDS front end (Tds*.cs, Program.cs) and the SQL engine (Engine/*.cs) that runs
// the T-SQL it receives on SQLite files.
using System;
using System.Collections.Generic;

namespace SqlServerStandIn
{
    /// <summary>A parameter of an sp_executesql call (or an RPC). Value is null for SQL NULL.
    /// Value types: int, long, double, decimal, string, DateTime, bool, byte[].</summary>
    public sealed class SqlParam
    {
        public string Name = "";          // with the leading '@'
        public object Value;              // null = NULL
        public string SqlType = "";       // declared type as text, e.g. "nvarchar(4000)", "int", "datetime"
    }

    /// <summary>A column of a result set. ClrType is one of int, long, double, decimal, string, DateTime, bool, byte[].</summary>
    public sealed class ResultColumn
    {
        public string Name = "";
        public Type ClrType = typeof(string);
    }

    public sealed class ResultSet
    {
        public List<ResultColumn> Columns = new List<ResultColumn>();
        public List<object[]> Rows = new List<object[]>();   // null cell = NULL
    }

    /// <summary>What one statement gave: a result set (Rows != null), and/or a row count (RowCount >= 0), or an error
    /// that ended only this statement (Error != null; the batch goes on, as in SQL Server).</summary>
    public sealed class StatementResult
    {
        public ResultSet Rows;
        public int RowCount = -1;
        public SqlErrorException Error;
    }

    /// <summary>A T-SQL error; reaches the client as an ERROR token (SqlException there).</summary>
    public sealed class SqlErrorException : Exception
    {
        public int Number;
        public int Severity;
        public SqlErrorException(string message, int number = 50000, int severity = 16) : base(message)
        { Number = number; Severity = severity; }
    }

    public interface ISqlEngine
    {
        /// <summary>Opens a session (one per TDS connection) on a database; throws SqlErrorException(4060) if unknown
        /// and not creatable.</summary>
        ISqlSession OpenSession(string database);
    }

    public interface ISqlSession : IDisposable
    {
        /// <summary>Current database (USE may change it).</summary>
        string Database { get; }

        /// <summary>Runs a whole batch; calls onResult for every statement result, in order; throws SqlErrorException on
        /// an error that ends the batch (results already reported stay reported).</summary>
        void Execute(string sql, IReadOnlyList<SqlParam> parameters, Action<StatementResult> onResult);
    }
}
