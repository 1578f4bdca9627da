// Stands in for System.Data.OleDb with the Microsoft.Jet.OLEDB.4.0 provider (Access .mdb files),
// which Mono does not have. Each class hands its work on to Mono.Data.Sqlite; the .mdb files are
// SQLite files made from the schema text in 011_IxviTix/db. Linked as source into the C# projects
// that use OleDb (their own type wins over the one in System.Data; internal here, as no public
// member of those projects shows an OleDb type). VB copy: OleDb.vb (public: 011 has public members
// that take an OleDbConnection).
// The SQL the callers send stays as written; JetSql below turns the Jet forms they use into
// SQLite: "SELECT TOP n" and GUID keys given as '{...}' text, with or without braces.
using System.Collections;
using System.Data.Common;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class JetSql
    {
        private const string G = "[0-9a-fA-F]{8}-[0-9a-fA-F]{4}-[0-9a-fA-F]{4}-[0-9a-fA-F]{4}-[0-9a-fA-F]{12}";
        private static readonly Regex GuidLiteral = new Regex("'\\{?(" + G + ")\\}?'");
        private static readonly Regex GuidText = new Regex("^\\{?(" + G + ")\\}?$");
        private static readonly Regex Top = new Regex("^\\s*select\\s+top\\s+(\\d+)\\s+", RegexOptions.IgnoreCase);

        // GUID keys are kept as "{UPPER-CASE}" text, the way Jet shows a ReplicationID.
        public static string Key(string guid) { return "{" + guid.ToUpperInvariant() + "}"; }

        public static string Translate(string sql)
        {
            sql = GuidLiteral.Replace(sql, m => "'" + Key(m.Groups[1].Value) + "'");
            Match t = Top.Match(sql);
            if (t.Success)
            {
                string rest = sql.Substring(t.Length).TrimEnd();
                bool semi = rest.EndsWith(";");
                if (semi) rest = rest.Substring(0, rest.Length - 1);
                sql = "SELECT " + rest + " LIMIT " + t.Groups[1].Value + (semi ? ";" : "");
            }
            return sql;
        }

        public static object Value(object v)
        {
            if (v == null) return DBNull.Value;
            if (v is Guid) return Key(v.ToString());
            if (v is bool) return (bool)v ? -1 : 0;
            string s = v as string;
            if (s != null)
            {
                Match m = GuidText.Match(s);
                if (m.Success) return Key(m.Groups[1].Value);
            }
            return v;
        }

        // "Provider=...;Data Source=C:\x\y.mdb" gives the file; '\' and letter case are mapped. A missing
        // file is refused as Jet refuses it; the file keeps its own journal mode (the project template's is WAL).
        public static string SqliteConnectionString(string oleDb)
        {
            string file = "";
            foreach (string part in (oleDb ?? "").Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq > 0 && part.Substring(0, eq).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase))
                    file = part.Substring(eq + 1).Trim().Trim('"');
            }
            string path = MapPath(file);
            if (!File.Exists(path)) throw new FileNotFoundException("Could not find file '" + file + "'.", file);
            return "Data Source=" + path + ";Version=3;FailIfMissing=True;Journal Mode=Default";
        }

        public static string MapPath(string file)
        {
            string p = file.Replace('\\', '/');
            if (File.Exists(p) || Path.DirectorySeparatorChar == '\\') return p;
            string[] parts = p.Split('/');
            string cur = p.StartsWith("/") ? "/" : ".";
            for (int i = 0; i < parts.Length; i++)
            {
                if (parts[i].Length == 0) continue;
                string next = Path.Combine(cur, parts[i]);
                if (!File.Exists(next) && !Directory.Exists(next) && Directory.Exists(cur))
                    foreach (string e in Directory.GetFileSystemEntries(cur))
                        if (string.Equals(Path.GetFileName(e), parts[i], StringComparison.OrdinalIgnoreCase)) { next = e; break; }
                cur = next;
            }
            return cur;
        }
    }

    internal sealed class OleDbConnection : DbConnection
    {
        private string connectionString = "";
        internal SqliteConnection Sqlite;

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get { return connectionString; }
            set
            {
                if (State != ConnectionState.Closed) throw new InvalidOperationException("The connection is open.");
                connectionString = value ?? "";
            }
        }
        public override string Database { get { return ""; } }
        /// <summary>
        /// Gives "" while closed and the SQLite connection's own value while open.
        /// System.Data.OleDb reports the connection string's Data Source in both states.
        /// </summary>
        public override string DataSource { get { return Sqlite == null ? "" : Sqlite.DataSource; } }
        /// <summary>
        /// A fixed value in every state. System.Data.OleDb asks the provider, and throws
        /// InvalidOperationException while the connection is closed.
        /// </summary>
        public override string ServerVersion { get { return "04.00.0000"; } }
        public override ConnectionState State { get { return Sqlite == null ? ConnectionState.Closed : Sqlite.State; } }
        /// <summary>
        /// Fixed, whatever the connection string names. System.Data.OleDb returns the connection
        /// string's Provider keyword.
        /// </summary>
        public string Provider { get { return "Microsoft.Jet.OLEDB.4.0"; } }

        public override void Open()
        {
            if (State == ConnectionState.Open) throw new InvalidOperationException("The connection is already open.");
            // An empty ConnectionString is not caught as such: it yields no Data Source, so the
            // file check throws FileNotFoundException. System.Data.OleDb throws
            // InvalidOperationException for an unset ConnectionString and OleDbException for a
            // missing Jet file.
            Sqlite = new SqliteConnection(JetSql.SqliteConnectionString(connectionString));
            try { Sqlite.Open(); }
            catch { Sqlite.Dispose(); Sqlite = null; throw; }
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (Sqlite == null) return;
            Sqlite.Dispose();
            Sqlite = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }
        public new OleDbTransaction BeginTransaction() { return (OleDbTransaction)BeginDbTransaction(IsolationLevel.Unspecified); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (Sqlite == null) throw new InvalidOperationException("The connection is closed.");
            return new OleDbTransaction(this, Sqlite.BeginTransaction());
        }
        public new OleDbCommand CreateCommand() { return new OleDbCommand("", this); }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }
        protected override void Dispose(bool disposing) { if (disposing) Close(); base.Dispose(disposing); }
    }

    /// <summary>
    /// Has no Dispose override, so disposing an uncommitted transaction leaves the SQLite
    /// transaction open. System.Data.OleDb rolls it back on Dispose.
    /// </summary>
    internal sealed class OleDbTransaction : DbTransaction
    {
        private readonly OleDbConnection connection;
        internal readonly SqliteTransaction Sqlite;
        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction sqlite) { this.connection = connection; Sqlite = sqlite; }
        public override IsolationLevel IsolationLevel { get { return Sqlite.IsolationLevel; } }
        protected override DbConnection DbConnection { get { return connection; } }
        public override void Commit() { Sqlite.Commit(); }
        public override void Rollback() { Sqlite.Rollback(); }
    }

    internal sealed class OleDbCommand : DbCommand, ICloneable
    {
        private readonly OleDbParameterCollection parameters = new OleDbParameterCollection();
        private SqliteCommand running;

        public OleDbCommand() : this("", null, null) { }
        public OleDbCommand(string cmdText) : this(cmdText, null, null) { }
        public OleDbCommand(string cmdText, OleDbConnection connection) : this(cmdText, connection, null) { }
        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction)
        {
            CommandText = cmdText;
            Connection = connection;
            Transaction = transaction;
            CommandTimeout = 30;
            CommandType = CommandType.Text;
            UpdatedRowSource = UpdateRowSource.Both;
        }

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; }
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        public new OleDbConnection Connection { get; set; }
        public new OleDbTransaction Transaction { get; set; }
        public new OleDbParameterCollection Parameters { get { return parameters; } }
        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (OleDbConnection)value; } }
        protected override DbTransaction DbTransaction { get { return Transaction; } set { Transaction = (OleDbTransaction)value; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }

        public new OleDbParameter CreateParameter() { return new OleDbParameter(); }
        protected override DbParameter CreateDbParameter() { return CreateParameter(); }
        /// <summary>
        /// Does nothing here, not even the open-connection check that System.Data.OleDb makes.
        /// </summary>
        public override void Prepare() { }
        public override void Cancel() { if (running != null) running.Cancel(); }
        public object Clone()
        {
            OleDbCommand c = new OleDbCommand(CommandText, Connection, Transaction);
            foreach (OleDbParameter p in parameters) c.Parameters.Add((OleDbParameter)p.Clone());
            return c;
        }

        // A fresh SQLite command per call: the translated text with the values bound by position.
        private SqliteCommand Build()
        {
            if (Connection == null) throw new InvalidOperationException("ExecuteReader: Connection property has not been initialized.");
            if (Connection.State != ConnectionState.Open) throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            // CommandType and CommandTimeout are not used, so StoredProcedure or TableDirect text
            // is sent as a plain statement. System.Data.OleDb calls the procedure or opens the
            // named table instead.
            SqliteCommand c = new SqliteCommand(JetSql.Translate(CommandText), Connection.Sqlite);
            if (Transaction != null) c.Transaction = Transaction.Sqlite;
            foreach (OleDbParameter p in parameters)
                c.Parameters.Add(new SqliteParameter { Value = JetSql.Value(p.Value) });
            running = c;
            return c;
        }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) { return new OleDbDataReader(Build().ExecuteReader(behavior)); }
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }
        public override int ExecuteNonQuery() { using (SqliteCommand c = Build()) return c.ExecuteNonQuery(); }
        public override object ExecuteScalar() { using (SqliteCommand c = Build()) return c.ExecuteScalar(); }
    }

    internal sealed class OleDbParameter : DbParameter, ICloneable
    {
        private object value;
        public OleDbParameter() { ParameterName = ""; SourceColumn = ""; SourceVersion = DataRowVersion.Current; Direction = ParameterDirection.Input; DbType = DbType.String; }
        public OleDbParameter(string name, object value) : this() { ParameterName = name; Value = value; }

        public override DbType DbType { get; set; }
        public override ParameterDirection Direction { get; set; }
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; }
        public override int Size { get; set; }
        public override string SourceColumn { get; set; }
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; }
        /// <summary>
        /// Setting Value leaves DbType as it was, String by default. System.Data.OleDb infers the
        /// type from the value when none was set.
        /// </summary>
        public override object Value { get { return value; } set { this.value = value; } }
        public override void ResetDbType() { DbType = DbType.String; }
        public object Clone() { return MemberwiseClone(); }
        public override string ToString() { return ParameterName; }
    }

    internal sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly ArrayList items = new ArrayList();

        public OleDbParameter AddWithValue(string parameterName, object value) { return Add(new OleDbParameter(parameterName, value)); }
        /// <summary>
        /// Takes null, or a parameter already held by another collection. System.Data.OleDb refuses
        /// both with an exception.
        /// </summary>
        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public new OleDbParameter this[int index] { get { return (OleDbParameter)items[index]; } set { items[index] = value; } }
        public new OleDbParameter this[string name] { get { return (OleDbParameter)GetParameter(name); } set { SetParameter(name, value); } }

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return items.SyncRoot; } }
        public override bool IsFixedSize { get { return false; } }
        public override bool IsReadOnly { get { return false; } }
        public override bool IsSynchronized { get { return false; } }
        public override int Add(object value) { return items.Add((OleDbParameter)value); }
        public override void AddRange(Array values) { foreach (object v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains(value); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { items.CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf(value); }
        public override int IndexOf(string parameterName)
        {
            for (int i = 0; i < items.Count; i++)
                if (string.Equals(((OleDbParameter)items[i]).ParameterName, parameterName, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
        public override void Insert(int index, object value) { items.Insert(index, (OleDbParameter)value); }
        public override void Remove(object value) { items.Remove(value); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        /// <summary>
        /// A name that is absent gives index -1, so ArrayList throws ArgumentOutOfRangeException;
        /// System.Data.OleDb throws IndexOutOfRangeException. The string overload of SetParameter
        /// below acts the same way.
        /// </summary>
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) { return (DbParameter)items[index]; }
        protected override DbParameter GetParameter(string parameterName)
        {
            int i = IndexOf(parameterName);
            if (i < 0) throw new IndexOutOfRangeException("No parameter named " + parameterName + ".");
            return (DbParameter)items[i];
        }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (OleDbParameter)value; }
    }

    internal sealed class OleDbDataReader : DbDataReader
    {
        private readonly SqliteDataReader r;
        internal OleDbDataReader(SqliteDataReader reader) { r = reader; }

        public override object this[int ordinal] { get { return r[ordinal]; } }
        public override object this[string name] { get { return r[name]; } }
        public override int Depth { get { return r.Depth; } }
        public override int FieldCount { get { return r.FieldCount; } }
        public override bool HasRows { get { return r.HasRows; } }
        public override bool IsClosed { get { return r.IsClosed; } }
        public override int RecordsAffected { get { return r.RecordsAffected; } }
        public override int VisibleFieldCount { get { return r.VisibleFieldCount; } }
        public override bool GetBoolean(int ordinal) { return r.GetBoolean(ordinal); }
        public override byte GetByte(int ordinal) { return r.GetByte(ordinal); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return r.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override char GetChar(int ordinal) { return r.GetChar(ordinal); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return r.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override string GetDataTypeName(int ordinal) { return r.GetDataTypeName(ordinal); }
        public override DateTime GetDateTime(int ordinal) { return r.GetDateTime(ordinal); }
        public override decimal GetDecimal(int ordinal) { return r.GetDecimal(ordinal); }
        public override double GetDouble(int ordinal) { return r.GetDouble(ordinal); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
        public override Type GetFieldType(int ordinal) { return r.GetFieldType(ordinal); }
        public override float GetFloat(int ordinal) { return r.GetFloat(ordinal); }
        public override Guid GetGuid(int ordinal) { return r.GetGuid(ordinal); }
        public override short GetInt16(int ordinal) { return r.GetInt16(ordinal); }
        public override int GetInt32(int ordinal) { return r.GetInt32(ordinal); }
        public override long GetInt64(int ordinal) { return r.GetInt64(ordinal); }
        public override string GetName(int ordinal) { return r.GetName(ordinal); }
        public override int GetOrdinal(string name) { return r.GetOrdinal(name); }
        public override string GetString(int ordinal) { return r.GetString(ordinal); }
        public override object GetValue(int ordinal) { return r.GetValue(ordinal); }
        public override int GetValues(object[] values) { return r.GetValues(values); }
        public override bool IsDBNull(int ordinal) { return r.IsDBNull(ordinal); }
        public override bool NextResult() { return r.NextResult(); }
        public override bool Read() { return r.Read(); }
        public override void Close() { r.Close(); }
        public override DataTable GetSchemaTable() { return r.GetSchemaTable(); }
    }

    internal sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) { SelectCommand = new OleDbCommand(selectCommandText, selectConnection); }
        public OleDbDataAdapter(string selectCommandText, string selectConnectionString) : this(selectCommandText, new OleDbConnection(selectConnectionString)) { }

        public new OleDbCommand SelectCommand { get { return (OleDbCommand)base.SelectCommand; } set { base.SelectCommand = value; } }
        public new OleDbCommand InsertCommand { get { return (OleDbCommand)base.InsertCommand; } set { base.InsertCommand = value; } }
        public new OleDbCommand UpdateCommand { get { return (OleDbCommand)base.UpdateCommand; } set { base.UpdateCommand = value; } }
        public new OleDbCommand DeleteCommand { get { return (OleDbCommand)base.DeleteCommand; } set { base.DeleteCommand = value; } }

        /// <summary>
        /// Only RowUpdating is exposed here. There is no RowUpdated event as System.Data.OleDb has.
        /// </summary>
        public event EventHandler<RowUpdatingEventArgs> RowUpdating;
        protected override void OnRowUpdating(RowUpdatingEventArgs value) { if (RowUpdating != null) RowUpdating(this, value); }
    }

    // Makes the INSERT/UPDATE/DELETE for DataAdapter.Update from the SELECT, as Jet's builder does:
    // [bracketed] names, "?" placeholders, keys from the table's primary key, ConflictOption honoured
    // (the logic is System.Data's DbCommandBuilder).
    internal sealed class OleDbCommandBuilder : DbCommandBuilder
    {
        public OleDbCommandBuilder() { QuotePrefix = "["; QuoteSuffix = "]"; }
        public OleDbCommandBuilder(OleDbDataAdapter adapter) : this() { DataAdapter = adapter; }

        public new OleDbDataAdapter DataAdapter { get { return (OleDbDataAdapter)base.DataAdapter; } set { base.DataAdapter = value; } }
        public new OleDbCommand GetInsertCommand() { return (OleDbCommand)base.GetInsertCommand(); }
        public new OleDbCommand GetUpdateCommand() { return (OleDbCommand)base.GetUpdateCommand(); }
        public new OleDbCommand GetDeleteCommand() { return (OleDbCommand)base.GetDeleteCommand(); }

        /// <summary>
        /// Empty, so parameters take no type from the schema and keep DbType String.
        /// System.Data.OleDb's builder sets each parameter's OleDbType from its column.
        /// </summary>
        protected override void ApplyParameterInfo(DbParameter parameter, DataRow datarow, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) { return "p" + parameterOrdinal; }
        protected override string GetParameterName(string parameterName) { return "p" + parameterName; }
        protected override string GetParameterPlaceholder(int parameterOrdinal) { return "?"; }

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            if (adapter == base.DataAdapter) ((OleDbDataAdapter)adapter).RowUpdating -= Handler;
            else ((OleDbDataAdapter)adapter).RowUpdating += Handler;
        }
        private void Handler(object sender, RowUpdatingEventArgs e) { RowUpdatingHandler(e); }
    }
}
