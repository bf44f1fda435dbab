// Stand-in for SQL Server (System.Data.SqlClient), which can't be had here. LINQ to SQL takes
// any DbConnection but only emits T-SQL: this provider (invariant name "Stubs.SqlServer") hands
// that SQL to SQLite through Mono.Data.Sqlite after rewriting the few T-SQL forms LINQ to SQL
// emits. The connection string is SQLite's and must contain MultipleActiveResultSets=true, e.g.
// "Data Source=|DataDirectory|ElnoZa.db;MultipleActiveResultSets=true".
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace Stubs;

public sealed class SqlServerFactory : DbProviderFactory {
  public static readonly SqlServerFactory Instance = new SqlServerFactory();

  public override DbConnection CreateConnection() => new SqlServerConnection();
}

public sealed class SqlServerConnection : DbConnection {
  internal readonly SqliteConnection Inner = new SqliteConnection();

  // SQLite ignores MultipleActiveResultSets; LINQ to SQL reads it from here.
  public override string ConnectionString { get => Inner.ConnectionString; set => Inner.ConnectionString = value; }
  public override string Database => Inner.Database;
  public override string DataSource => Inner.DataSource;
  // LINQ to SQL picks its SQL Server 2008 mode from this.
  public override string ServerVersion => "10.00.1600";
  public override ConnectionState State => Inner.State;

  public override void ChangeDatabase(string databaseName) => Inner.ChangeDatabase(databaseName);
  public override void Open() => Inner.Open();
  public override void Close() => Inner.Close();
  protected override DbCommand CreateDbCommand() => new SqlServerCommand { Connection = this };
  protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) =>
    new SqlServerTransaction(this, Inner.BeginTransaction(isolationLevel));

  protected override void Dispose(bool disposing) {
    if (disposing) Inner.Dispose();
    base.Dispose(disposing);
  }
}

// LINQ to SQL checks that the transaction belongs to its connection.
sealed class SqlServerTransaction : DbTransaction {
  readonly SqlServerConnection connection;
  internal readonly SqliteTransaction Inner;

  public SqlServerTransaction(SqlServerConnection connection, SqliteTransaction inner) {
    this.connection = connection;
    Inner = inner;
  }

  protected override DbConnection DbConnection => connection;
  public override IsolationLevel IsolationLevel => Inner.IsolationLevel;
  public override void Commit() => Inner.Commit();
  public override void Rollback() => Inner.Rollback();

  protected override void Dispose(bool disposing) {
    if (disposing) Inner.Dispose();
    base.Dispose(disposing);
  }
}

sealed class SqlServerCommand : DbCommand {
  readonly SqliteCommand inner = new SqliteCommand();
  SqlServerConnection connection;
  SqlServerTransaction transaction;

  public override string CommandText { get; set; }
  public override int CommandTimeout { get => inner.CommandTimeout; set => inner.CommandTimeout = value; }
  public override CommandType CommandType { get => inner.CommandType; set => inner.CommandType = value; }
  public override bool DesignTimeVisible { get; set; }
  public override UpdateRowSource UpdatedRowSource { get; set; }
  protected override DbParameterCollection DbParameterCollection => inner.Parameters;

  protected override DbConnection DbConnection {
    get => connection;
    set { connection = (SqlServerConnection)value; inner.Connection = connection?.Inner; }
  }

  protected override DbTransaction DbTransaction {
    get => transaction;
    set { transaction = (SqlServerTransaction)value; inner.Transaction = transaction?.Inner; }
  }

  public override void Cancel() => inner.Cancel();
  public override void Prepare() { }
  protected override DbParameter CreateDbParameter() => inner.CreateParameter();

  protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) {
    inner.CommandText = ToSqlite(CommandText);
    return inner.ExecuteReader(behavior);
  }

  public override int ExecuteNonQuery() {
    inner.CommandText = ToSqlite(CommandText);
    return inner.ExecuteNonQuery();
  }

  public override object ExecuteScalar() {
    inner.CommandText = ToSqlite(CommandText);
    return inner.ExecuteScalar();
  }

  protected override void Dispose(bool disposing) {
    if (disposing) inner.Dispose();
    base.Dispose(disposing);
  }

  static readonly Regex top = new Regex(@"SELECT (DISTINCT )?TOP \(([^)]+)\) ");

  /// <summary>Rewrites the T-SQL that LINQ to SQL emits into SQLite's dialect.</summary>
  internal static string ToSqlite(string sql) {
    sql = sql.Replace("[SalesLT].", "")
      .Replace("CONVERT(Int,SCOPE_IDENTITY())", "last_insert_rowid()")
      .Replace("SCOPE_IDENTITY()", "last_insert_rowid()")
      .Replace("@@ROWCOUNT", "changes()");
    // Statements of one batch are separated by a blank line.
    sql = Regex.Replace(sql, @"\r?\n[ \t]*\r?\n", ";\n");
    for (Match m = top.Match(sql); m.Success; m = top.Match(sql)) {
      int end = EndOfSelect(sql, m.Index + m.Length);
      sql = sql.Substring(0, end).TrimEnd() + " LIMIT " + m.Groups[2].Value + sql.Substring(end);
      sql = sql.Remove(m.Index, m.Length).Insert(m.Index, "SELECT " + m.Groups[1].Value);
    }
    return sql;
  }

  // The SELECT ends at the parenthesis that closes its subquery, at ';' or at the end.
  static int EndOfSelect(string sql, int i) {
    for (int depth = 0; i < sql.Length; i++) {
      char c = sql[i];
      if (c == '\'' || c == '[') i = sql.IndexOf(c == '[' ? ']' : '\'', i + 1);
      else if (c == '(') depth++;
      else if (c == ')' && depth-- == 0) break;
      else if (c == ';' && depth == 0) break;
    }
    return i;
  }
}
