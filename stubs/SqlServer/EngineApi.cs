// SQL Server stand-in: the contract between the TDS front end (TdsServer.cs) and the T-SQL engine (Engine*.cs).
using System;
using System.Collections.Generic;

namespace SqlServerStandIn
{
    /// <summary>One client connection's state in the engine.</summary>
    public sealed partial class Session
    {
        /// <summary>Current database (USE / ChangeDatabase / login's Database=).</summary>
        public string Database;
        /// <summary>Last identity value inserted in this session (@@IDENTITY).</summary>
        public long? LastIdentity;
        /// <summary>True between BeginTransaction and Commit/Rollback.</summary>
        public bool InTransaction;
    }

    /// <summary>A parameter as the client sent it (name with '@', compared case-insensitively).</summary>
    public sealed class SqlParam
    {
        public string Name;
        /// <summary>string, int, long, short, byte, bool, double, float, decimal, DateTime, byte[], Guid or DBNull.Value.</summary>
        public object Value;
        /// <summary>SQL Server type name the client declared (e.g. "nvarchar", "int", "datetime"); may be null.</summary>
        public string DeclaredType;
    }

    /// <summary>Column metadata of a result set; types follow the declared column types.</summary>
    public sealed class ColumnInfo
    {
        public string Name;
        /// <summary>int, bigint, smallint, tinyint, bit, varchar, nvarchar, char, nchar, text, ntext, datetime, smalldatetime, money, decimal, numeric, float, real, varbinary, image, uniqueidentifier.</summary>
        public string SqlType;
        /// <summary>Declared length for (n)var/char/varbinary; -1 = max.</summary>
        public int MaxLength;
        public byte Precision;
        public byte Scale;
        public bool Nullable = true;
        public bool IsIdentity;
        /// <summary>Part of the table's primary key (reported for key-info/browse requests).</summary>
        public bool IsKey;
        /// <summary>Base table and column where the column comes straight from a table (null for expressions).</summary>
        public string BaseTable;
        public string BaseColumn;
    }

    public abstract class BatchResult { }

    /// <summary>A result set: column metadata plus rows of .NET values (DBNull.Value for NULL), matching SqlType.</summary>
    public sealed class ResultSet : BatchResult
    {
        public List<ColumnInfo> Columns = new List<ColumnInfo>();
        public List<object[]> Rows = new List<object[]>();
    }

    /// <summary>A statement that affected rows (INSERT/UPDATE/DELETE) or ran without rows (Count = -1).</summary>
    public sealed class RowCount : BatchResult
    {
        public int Count = -1;
    }

    /// <summary>The session's database changed (USE): the front end sends an ENVCHANGE.</summary>
    public sealed class DatabaseChanged : BatchResult
    {
        public string OldDatabase;
        public string NewDatabase;
    }

    /// <summary>A T-SQL error: the front end sends it as an ERROR token (the batch stops there).</summary>
    public sealed class SqlServerError : Exception
    {
        public int Number;
        public byte Severity;
        public SqlServerError(int number, string message, byte severity = 16) : base(message)
        {
            Number = number;
            Severity = severity;
        }
    }

    /// <summary>What the engine offers the front end (implemented in Engine.cs).</summary>
    public interface IEngine
    {
        /// <summary>Checks the login (any user/password is accepted) and opens a session on the database (null/empty = master). Throws SqlServerError 4060 for an unknown database.</summary>
        Session Open(string database);
        /// <summary>Runs one batch (SQL batch, or the text of sp_executesql with its parameters, or a stored procedure call given as "EXEC name @p..." text).
        /// Results are yielded in order; an error is thrown as SqlServerError after the results before it were yielded.</summary>
        IEnumerable<BatchResult> Execute(Session session, string sql, IList<SqlParam> parameters);
        /// <summary>Changes the session's database (login's Database= or USE); throws SqlServerError 911 when it does not exist.</summary>
        void ChangeDatabase(Session session, string database);
        void BeginTransaction(Session session);
        void Commit(Session session);
        void Rollback(Session session);
        void Close(Session session);
    }
}
