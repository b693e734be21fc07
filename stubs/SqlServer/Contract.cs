// The SQL Server stand-in's two halves meet here. The TDS front end (Tds*.cs, Program.cs) speaks to the
// program's SqlClient and hands every batch, RPC call and transaction request to the T-SQL engine
// (TSql*.cs), which runs it on that client's own PostgreSQL session and reports what came back.
using System;
using System.Collections.Generic;

namespace SqlServerStandIn
{
    /// <summary>A column of a result set. ClrType is one of int, long, short, byte, decimal, double, float,
    /// bool, string, DateTime, byte[]; Precision/Scale matter for decimal, MaxLength for string/byte[]
    /// (-1 = unknown/MAX).</summary>
    public sealed record ResultColumn(string Name, Type ClrType, int Precision = 0, int Scale = 0, int MaxLength = -1);

    /// <summary>An RPC (sp_executesql) parameter as the client typed it: Name with its '@', Value null for NULL.</summary>
    public sealed record Parameter(string Name, object? Value, Type ClrType);

    /// <summary>Where the engine reports results, in order. The front end turns them into TDS tokens.</summary>
    public interface IResultSink
    {
        void BeginResultSet(IReadOnlyList<ResultColumn> columns);
        void Row(object?[] values);            // null (or DBNull) is SQL NULL
        void Done(long? rowCount);              // end of one statement: after a result set, or a DML count
        void Info(string message);              // PRINT and the like
    }

    /// <summary>A failure the client must see as SqlException (ERROR token with this message and number).</summary>
    public sealed class TSqlException : Exception
    {
        public int Number { get; }
        public TSqlException(string message, int number = 50000, Exception? inner = null) : base(message, inner) { Number = number; }
    }

    /// <summary>One client connection's engine state (its PostgreSQL session, transactions, @@ variables).
    /// Implemented in TSql*.cs as: public sealed partial class EngineSession : IEngineSession, with a constructor
    /// EngineSession(Npgsql.NpgsqlConnection open) that sets the session up (DateStyle ISO, DMY; search_path).</summary>
    public interface IEngineSession : IDisposable
    {
        /// <summary>Runs a T-SQL batch (several statements, control flow, cursors...) and reports each result
        /// to the sink in order; throws TSqlException when a statement fails (results before it stay sent).</summary>
        void Execute(string tsql, IReadOnlyList<Parameter> parameters, IResultSink sink);
        void BeginTransaction(string? name);
        void Commit(string? name);
        void Rollback(string? name);             // a savepoint name rolls back to that savepoint
        void Save(string name);
        bool InTransaction { get; }
    }
}
