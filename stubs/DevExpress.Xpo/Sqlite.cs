// Stand-in for XPO's connection provider, replacing the Access/Jet store: statements run on SQLite through Mono.Data.Sqlite; own code.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB.Exceptions;
using DevExpress.Xpo.Metadata.Helpers;
using Mono.Data.Sqlite;

namespace DevExpress.Xpo.DB {
	/// <summary>
	/// A SQLite file named by the Data Source of any connection string (a Jet one included). Text
	/// columns compare and sort without regard to case (COLLATE NOCASE), an unset date is stored as
	/// NULL, and dates are stored as sortable text.
	/// </summary>
	public class SqliteConnectionProvider : IDataStore, IDisposable {
		public const string DateFormat = "yyyy-MM-dd HH:mm:ss.fffffff";
		readonly string givenConnectionString;
		readonly AutoCreateOption autoCreateOption;
		SqliteConnection connection;
		readonly object sync = new object();
		public SqliteConnectionProvider(string connectionString, AutoCreateOption autoCreateOption) {
			givenConnectionString = connectionString;
			this.autoCreateOption = autoCreateOption;
		}
		public AutoCreateOption AutoCreateOption { get { return autoCreateOption; } }

		/// <summary>The file a connection string names (its Data Source), as a path of this system.</summary>
		public static string GetDatabaseFile(string connectionString) {
			foreach(string part in (connectionString ?? string.Empty).Split(';')) {
				int eq = part.IndexOf('=');
				if(eq < 0) continue;
				string key = part.Substring(0, eq).Trim();
				if(string.Equals(key, "Data Source", StringComparison.OrdinalIgnoreCase) || string.Equals(key, "Database", StringComparison.OrdinalIgnoreCase)
					|| string.Equals(key, "Filename", StringComparison.OrdinalIgnoreCase) || string.Equals(key, "Dbq", StringComparison.OrdinalIgnoreCase)) {
					string path = part.Substring(eq + 1).Trim().Trim('"');
					if(Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
					return path;
				}
			}
			throw new DevExpress.Xpo.Exceptions.CannotFindAppropriateConnectionProviderException(connectionString);
		}
		public static SqliteConnection OpenConnection(string file) {
			SqliteConnection c = new SqliteConnection("Data Source=" + file + ";Version=3;");
			c.Open();
			using(IDbCommand cmd = c.CreateCommand()) {
				cmd.CommandText = "PRAGMA busy_timeout = 30000";
				cmd.ExecuteNonQuery();
			}
			return c;
		}
		public SqliteConnection Connection {
			get {
				lock(sync) {
					if(connection == null) {
						string file = GetDatabaseFile(givenConnectionString ?? XpoDefault.ResolveConnectionString());
						if(!File.Exists(file)) {
							if(autoCreateOption != AutoCreateOption.DatabaseAndSchema) throw new UnableToOpenDatabaseException(file, null);
							string dir = Path.GetDirectoryName(Path.GetFullPath(file));
							if(!Directory.Exists(dir)) Directory.CreateDirectory(dir);
						}
						try { connection = OpenConnection(file); } catch(SqliteException e) { throw new UnableToOpenDatabaseException(file, e); }
					}
					return connection;
				}
			}
		}
		public void Dispose() {
			lock(sync) {
				if(connection != null) { connection.Close(); connection.Dispose(); connection = null; }
			}
		}

		// ---- values ----
		public static object ToStorage(object value) {
			if(value == null || value is DBNull) return DBNull.Value;
			if(value is DateTime) {
				DateTime d = (DateTime)value;
				return d == DateTime.MinValue ? (object)DBNull.Value : d.ToString(DateFormat, CultureInfo.InvariantCulture);
			}
			if(value is bool) return (bool)value ? 1L : 0L;
			if(value is Enum) return Convert.ToInt64(value, CultureInfo.InvariantCulture);
			if(value is char || value is Guid) return value.ToString();
			if(value is float || value is decimal) return Convert.ToDouble(value, CultureInfo.InvariantCulture);
			if(value is uint || value is ulong || value is ushort || value is sbyte || value is byte || value is short) return Convert.ToInt64(value, CultureInfo.InvariantCulture);
			return value;
		}
		public static object FromStorage(object value, Type type) {
			if(value == null || value is DBNull) return MemberValues.ChangeType(null, type);
			if(type == typeof(DateTime) && value is string) {
				DateTime d;
				if(DateTime.TryParseExact((string)value, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
			}
			return MemberValues.ChangeType(value, type);
		}

		// ---- schema ----
		static string Quote(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }
		static string SqlType(DBColumn c) {
			switch(c.ColumnType) {
				case DBColumnType.Boolean: case DBColumnType.Byte: case DBColumnType.SByte: case DBColumnType.Int16: case DBColumnType.UInt16:
				case DBColumnType.Int32: case DBColumnType.UInt32: case DBColumnType.Int64: case DBColumnType.UInt64:
					return "INTEGER";
				case DBColumnType.Single: case DBColumnType.Double: case DBColumnType.Decimal: return "DOUBLE"; // REAL affinity; Mono.Data.Sqlite reads a column declared REAL as Single
				case DBColumnType.ByteArray: return "BLOB";
				default: return "TEXT COLLATE NOCASE";
			}
		}
		static string ColumnDefinition(DBColumn c) {
			string def = Quote(c.Name) + " ";
			if(c.IsKey && c.IsIdentity) return def + "INTEGER PRIMARY KEY AUTOINCREMENT";
			def += SqlType(c);
			if(c.IsKey) def += " PRIMARY KEY";
			return def;
		}
		public UpdateSchemaResult UpdateSchema(bool dontCreateIfFirstTableNotExist, params DBTable[] tables) {
			lock(sync) {
				SqliteConnection c = Connection;
				for(int i = 0; i < tables.Length; i++) {
					DBTable table = tables[i];
					HashSet<string> existing = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
					using(IDbCommand cmd = c.CreateCommand()) {
						cmd.CommandText = "PRAGMA table_info(" + Quote(table.Name) + ")";
						using(IDataReader r = cmd.ExecuteReader()) while(r.Read()) existing.Add(Convert.ToString(r["name"], CultureInfo.InvariantCulture));
					}
					if(existing.Count == 0) {
						if(i == 0 && dontCreateIfFirstTableNotExist) return UpdateSchemaResult.FirstTableNotExists;
						List<string> defs = new List<string>();
						foreach(DBColumn col in table.Columns) defs.Add(ColumnDefinition(col));
						Execute(c, "CREATE TABLE " + Quote(table.Name) + " (" + string.Join(", ", defs.ToArray()) + ")");
					} else {
						foreach(DBColumn col in table.Columns)
							if(!existing.Contains(col.Name)) Execute(c, "ALTER TABLE " + Quote(table.Name) + " ADD COLUMN " + Quote(col.Name) + " " + SqlType(col));
					}
					foreach(DBIndex ix in table.Indexes) {
						List<string> cols = new List<string>();
						foreach(string col in ix.Columns) cols.Add(Quote(col));
						Execute(c, "CREATE " + (ix.IsUnique ? "UNIQUE " : "") + "INDEX IF NOT EXISTS " + Quote(ix.Name) + " ON " + Quote(table.Name) + " (" + string.Join(", ", cols.ToArray()) + ")");
					}
				}
				return UpdateSchemaResult.SchemaExists;
			}
		}
		static void Execute(IDbConnection c, string sql) {
			using(IDbCommand cmd = c.CreateCommand()) { cmd.CommandText = sql; cmd.ExecuteNonQuery(); }
		}

		// ---- statements ----
		public SelectedData SelectData(params SelectStatement[] selects) {
			lock(sync) {
				SqliteConnection c = Connection;
				SelectStatementResult[] results = new SelectStatementResult[selects.Length];
				for(int i = 0; i < selects.Length; i++) {
					using(SqliteCommand cmd = c.CreateCommand()) {
						SqlFormatter f = new SqlFormatter(cmd);
						cmd.CommandText = f.FormatSelect(selects[i], true);
						List<SelectStatementResultRow> rows = new List<SelectStatementResultRow>();
						using(IDataReader r = cmd.ExecuteReader()) {
							while(r.Read()) {
								object[] values = new object[r.FieldCount];
								for(int k = 0; k < values.Length; k++) values[k] = r.IsDBNull(k) ? null : r.GetValue(k);
								rows.Add(new SelectStatementResultRow(values));
							}
						}
						results[i] = new SelectStatementResult(rows.ToArray());
					}
				}
				return new SelectedData(results);
			}
		}
		/// <summary>Runs the statements in order in one transaction; an insert's identity goes to its IdentityParameter for later statements.</summary>
		public ModificationResult ModifyData(params ModificationStatement[] dmlStatements) {
			lock(sync) {
				SqliteConnection c = Connection;
				List<ParameterValue> identities = new List<ParameterValue>();
				using(SqliteTransaction tx = c.BeginTransaction()) {
					foreach(ModificationStatement st in dmlStatements) {
						using(SqliteCommand cmd = c.CreateCommand()) {
							cmd.Transaction = tx;
							string sql = new SqlFormatter(cmd).FormatModification(st);
							if(sql == null) continue;
							cmd.CommandText = sql;
							cmd.ExecuteNonQuery();
						}
						InsertStatement insert = st as InsertStatement;
						if(insert != null && !ReferenceEquals(insert.IdentityParameter, null)) {
							using(SqliteCommand cmd = c.CreateCommand()) {
								cmd.Transaction = tx;
								cmd.CommandText = "SELECT last_insert_rowid()";
								insert.IdentityParameter.Value = Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture);
							}
							identities.Add(insert.IdentityParameter);
						}
					}
					tx.Commit();
				}
				return new ModificationResult(identities.ToArray());
			}
		}

		/// <summary>SQL text of statements and query criteria; every value becomes a command parameter.</summary>
		class SqlFormatter : IQueryCriteriaVisitor, IClientCriteriaVisitor {
			readonly SqliteCommand command;
			readonly Dictionary<OperandValue, string> names = new Dictionary<OperandValue, string>(new RefComparer());
			public SqlFormatter(SqliteCommand command) { this.command = command; }
			class RefComparer : IEqualityComparer<OperandValue> {
				public bool Equals(OperandValue x, OperandValue y) { return ReferenceEquals(x, y); }
				public int GetHashCode(OperandValue o) { return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(o); }
			}
			string P(CriteriaOperator op) { return ReferenceEquals(op, null) ? "NULL" : (string)op.Accept(this); }
			static bool IsNullValue(CriteriaOperator op) {
				OperandValue v = op as OperandValue;
				return !ReferenceEquals(v, null) && ToStorage(v.Value) is DBNull;
			}
			string From(JoinNode node) {
				StringBuilder sb = new StringBuilder(Quote(node.Table.Name));
				if(node.Alias != null) sb.Append(' ').Append(node.Alias);
				AppendJoins(sb, node);
				return sb.ToString();
			}
			void AppendJoins(StringBuilder sb, JoinNode node) {
				foreach(JoinNode sub in node.SubNodes) {
					sb.Append(sub.Type == JoinType.Inner ? " INNER JOIN " : " LEFT JOIN ").Append(Quote(sub.Table.Name)).Append(' ').Append(sub.Alias);
					sb.Append(" ON ").Append(P(sub.Condition));
					AppendJoins(sb, sub);
				}
			}
			public string FormatSelect(SelectStatement s, bool withColumns) {
				StringBuilder sb = new StringBuilder("SELECT ");
				if(withColumns && s.Operands.Count > 0) {
					List<string> cols = new List<string>();
					foreach(CriteriaOperator op in s.Operands) cols.Add(P(op));
					sb.Append(string.Join(", ", cols.ToArray()));
				} else sb.Append('*');
				sb.Append(" FROM ").Append(From(s));
				if(!ReferenceEquals(s.Condition, null)) sb.Append(" WHERE ").Append(P(s.Condition));
				if(s.SortProperties.Count > 0) {
					List<string> order = new List<string>();
					foreach(SortingColumn col in s.SortProperties) order.Add(P(col.Property) + (col.Direction == SortingDirection.Descending ? " DESC" : " ASC"));
					sb.Append(" ORDER BY ").Append(string.Join(", ", order.ToArray()));
				}
				if(s.TopSelectedRecords > 0) sb.Append(" LIMIT ").Append(s.TopSelectedRecords.ToString(CultureInfo.InvariantCulture));
				return sb.ToString();
			}
			public string FormatModification(ModificationStatement st) {
				string table = Quote(st.Table.Name);
				if(st is InsertStatement) {
					if(st.Operands.Count == 0) return "INSERT INTO " + table + " DEFAULT VALUES";
					List<string> cols = new List<string>(), vals = new List<string>();
					for(int i = 0; i < st.Operands.Count; i++) { cols.Add(P(st.Operands[i])); vals.Add(P(st.Parameters[i])); }
					return "INSERT INTO " + table + " (" + string.Join(", ", cols.ToArray()) + ") VALUES (" + string.Join(", ", vals.ToArray()) + ")";
				}
				string where = ReferenceEquals(st.Condition, null) ? string.Empty : " WHERE " + P(st.Condition);
				if(st is UpdateStatement) {
					if(st.Operands.Count == 0) return null;
					List<string> sets = new List<string>();
					for(int i = 0; i < st.Operands.Count; i++) sets.Add(P(st.Operands[i]) + " = " + P(st.Parameters[i]));
					return "UPDATE " + table + " SET " + string.Join(", ", sets.ToArray()) + where;
				}
				return "DELETE FROM " + table + where;
			}
			public object Visit(QueryOperand theOperand) {
				return theOperand.NodeAlias == null ? Quote(theOperand.ColumnName) : theOperand.NodeAlias + "." + Quote(theOperand.ColumnName);
			}
			public object Visit(QuerySubQueryContainer theOperand) {
				SelectStatement s = (SelectStatement)theOperand.Node;
				string body = " FROM " + From(s) + (ReferenceEquals(s.Condition, null) ? "" : " WHERE " + P(s.Condition));
				switch(theOperand.AggregateFunction) {
					case Aggregate.Exists: return "EXISTS (SELECT *" + body + ")";
					case Aggregate.Count: return "(SELECT COUNT(*)" + body + ")";
					default: return "(SELECT " + theOperand.AggregateFunction.ToString().ToUpperInvariant() + "(" + P(theOperand.AggregateProperty) + ")" + body + ")";
				}
			}
			public object Visit(OperandValue theOperand) {
				string name;
				if(!names.TryGetValue(theOperand, out name)) {
					name = "@p" + names.Count.ToString(CultureInfo.InvariantCulture);
					names.Add(theOperand, name);
					command.Parameters.Add(new SqliteParameter(name, ToStorage(theOperand.Value)));
				}
				return name;
			}
			public object Visit(BinaryOperator o) {
				if(o.OperatorType == BinaryOperatorType.Equal || o.OperatorType == BinaryOperatorType.NotEqual) {
					string isNull = o.OperatorType == BinaryOperatorType.Equal ? " IS NULL)" : " IS NOT NULL)";
					if(IsNullValue(o.RightOperand)) return "(" + P(o.LeftOperand) + isNull;
					if(IsNullValue(o.LeftOperand)) return "(" + P(o.RightOperand) + isNull;
				}
				string op;
				switch(o.OperatorType) {
					case BinaryOperatorType.Equal: op = "="; break;
					case BinaryOperatorType.NotEqual: op = "<>"; break;
					case BinaryOperatorType.Greater: op = ">"; break;
					case BinaryOperatorType.Less: op = "<"; break;
					case BinaryOperatorType.LessOrEqual: op = "<="; break;
					case BinaryOperatorType.GreaterOrEqual: op = ">="; break;
					case BinaryOperatorType.Like: op = "LIKE"; break;
					case BinaryOperatorType.BitwiseAnd: op = "&"; break;
					case BinaryOperatorType.BitwiseOr: op = "|"; break;
					case BinaryOperatorType.BitwiseXor: return "((" + P(o.LeftOperand) + " | " + P(o.RightOperand) + ") - (" + P(o.LeftOperand) + " & " + P(o.RightOperand) + "))";
					case BinaryOperatorType.Divide: op = "/"; break;
					case BinaryOperatorType.Modulo: op = "%"; break;
					case BinaryOperatorType.Multiply: op = "*"; break;
					case BinaryOperatorType.Plus: op = "+"; break;
					default: op = "-"; break;
				}
				return "(" + P(o.LeftOperand) + " " + op + " " + P(o.RightOperand) + ")";
			}
			public object Visit(UnaryOperator o) {
				switch(o.OperatorType) {
					case UnaryOperatorType.IsNull: return "(" + P(o.Operand) + " IS NULL)";
					case UnaryOperatorType.Not: return "(NOT " + P(o.Operand) + ")";
					case UnaryOperatorType.Minus: return "(-" + P(o.Operand) + ")";
					case UnaryOperatorType.Plus: return P(o.Operand);
					default: return "(~" + P(o.Operand) + ")";
				}
			}
			public object Visit(GroupOperator o) {
				List<string> parts = new List<string>();
				foreach(CriteriaOperator op in o.Operands) if(!ReferenceEquals(op, null)) parts.Add(P(op));
				if(parts.Count == 0) return o.OperatorType == GroupOperatorType.And ? "(1=1)" : "(1=0)";
				return "(" + string.Join(o.OperatorType == GroupOperatorType.And ? " AND " : " OR ", parts.ToArray()) + ")";
			}
			public object Visit(InOperator o) {
				if(o.Operands.Count == 0) return "(1=0)";
				List<string> parts = new List<string>();
				foreach(CriteriaOperator op in o.Operands) parts.Add(P(op));
				return "(" + P(o.LeftOperand) + " IN (" + string.Join(", ", parts.ToArray()) + "))";
			}
			public object Visit(BetweenOperator o) { return "(" + P(o.TestExpression) + " BETWEEN " + P(o.BeginExpression) + " AND " + P(o.EndExpression) + ")"; }
			public object Visit(FunctionOperator o) {
				List<string> a = new List<string>();
				foreach(CriteriaOperator op in o.Operands) a.Add(P(op));
				switch(o.OperatorType) {
					case FunctionOperatorType.IsNull: return a.Count == 1 ? "(" + a[0] + " IS NULL)" : "IFNULL(" + a[0] + ", " + a[1] + ")";
					case FunctionOperatorType.Iif: return "(CASE WHEN " + a[0] + " THEN " + a[1] + " ELSE " + a[2] + " END)";
					case FunctionOperatorType.Len: return "LENGTH(" + a[0] + ")";
					case FunctionOperatorType.Upper: return "UPPER(" + a[0] + ")";
					case FunctionOperatorType.Lower: return "LOWER(" + a[0] + ")";
					case FunctionOperatorType.Trim: return "TRIM(" + a[0] + ")";
					case FunctionOperatorType.Concat: return "(" + string.Join(" || ", a.ToArray()) + ")";
					case FunctionOperatorType.Substring: return "SUBSTR(" + a[0] + ", (" + a[1] + ") + 1" + (a.Count > 2 ? ", " + a[2] : "") + ")";
				}
				// Only the functions listed above get SQL in this stub, and any other function,
				// date parts for example, throws NotSupportedException; XPO's providers translate
				// many more.
				throw new NotSupportedException("Function " + o.OperatorType);
			}
			public object Visit(OperandProperty theOperand) { throw new InvalidOperationException("Unresolved property " + theOperand.PropertyName); }
			public object Visit(AggregateOperand theOperand) { throw new InvalidOperationException("Unresolved aggregate"); }
		}
	}
}

namespace JRO {
	/// <summary>Stand-in for the Jet Replication Objects engine: compacts a SQLite catalog into a new file (VACUUM INTO).</summary>
	public class JetEngine {
		/// <summary>
		/// This stub copies a compacted SQLite file with VACUUM INTO, where JRO's CompactDatabase
		/// compacts a Jet (Access) database. Like JRO, it refuses a target file that already
		/// exists.
		/// </summary>
		public void CompactDatabase(string sourceConnection, string destConnection) {
			string source = DevExpress.Xpo.DB.SqliteConnectionProvider.GetDatabaseFile(sourceConnection);
			string target = DevExpress.Xpo.DB.SqliteConnectionProvider.GetDatabaseFile(destConnection);
			if(!File.Exists(source)) throw new FileNotFoundException("Database not found", source);
			if(File.Exists(target)) throw new IOException("Target database already exists: " + target);
			using(SqliteConnection c = DevExpress.Xpo.DB.SqliteConnectionProvider.OpenConnection(source)) {
				using(SqliteCommand cmd = c.CreateCommand()) {
					cmd.CommandText = "VACUUM INTO @target";
					cmd.Parameters.Add(new SqliteParameter("@target", Path.GetFullPath(target)));
					cmd.ExecuteNonQuery();
				}
			}
		}
	}
}
