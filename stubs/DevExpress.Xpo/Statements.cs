// Stand-in for DevExpress.Xpo.DB (schema and statement model); own code written from the callers in DevExpress.Xpo/src.
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.Data.Filtering;

namespace DevExpress.Xpo.DB {
	public enum SortingDirection { Ascending, Descending }
	public enum AutoCreateOption { DatabaseAndSchema, SchemaOnly, None, SchemaAlreadyExists }
	public enum UpdateSchemaResult { SchemaExists, FirstTableNotExists }
	public enum JoinType { Inner, LeftOuter }
	public enum DBColumnType { Unknown, Boolean, Byte, SByte, Char, Decimal, Double, Single, Int32, UInt32, Int16, UInt16, Int64, UInt64, String, DateTime, Guid, ByteArray }

	public class DBColumn {
		public string Name;
		public DBColumnType ColumnType;
		public int Size;
		public bool IsKey;
		public bool IsIdentity;
		public DBColumn() { }
		/// <summary>
		/// The dbTypeName argument is ignored and no DBTypeName field exists in this stub, whereas
		/// the XPO constructor keeps the database type name on the column.
		/// </summary>
		public DBColumn(string name, bool isKey, string dbTypeName, int size, DBColumnType type) { Name = name; IsKey = isKey; Size = size; ColumnType = type; }
		public static DBColumnType GetColumnType(Type type) {
			if(type == null) return DBColumnType.Unknown;
			if(type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Nullable<>)) type = Nullable.GetUnderlyingType(type);
			if(type.IsEnum) type = Enum.GetUnderlyingType(type);
			switch(Type.GetTypeCode(type)) {
				case TypeCode.Boolean: return DBColumnType.Boolean;
				case TypeCode.Byte: return DBColumnType.Byte;
				case TypeCode.SByte: return DBColumnType.SByte;
				case TypeCode.Char: return DBColumnType.Char;
				case TypeCode.Decimal: return DBColumnType.Decimal;
				case TypeCode.Double: return DBColumnType.Double;
				case TypeCode.Single: return DBColumnType.Single;
				case TypeCode.Int32: return DBColumnType.Int32;
				case TypeCode.UInt32: return DBColumnType.UInt32;
				case TypeCode.Int16: return DBColumnType.Int16;
				case TypeCode.UInt16: return DBColumnType.UInt16;
				case TypeCode.Int64: return DBColumnType.Int64;
				case TypeCode.UInt64: return DBColumnType.UInt64;
				case TypeCode.String: return DBColumnType.String;
				case TypeCode.DateTime: return DBColumnType.DateTime;
			}
			if(type == typeof(Guid)) return DBColumnType.Guid;
			if(type == typeof(byte[])) return DBColumnType.ByteArray;
			return DBColumnType.Unknown;
		}
		public static bool IsStorableType(Type type) { return GetColumnType(type) != DBColumnType.Unknown; }
		public override string ToString() { return Name; }
	}

	public class DBIndex {
		public readonly string Name;
		public readonly List<string> Columns = new List<string>();
		public readonly bool IsUnique;
		public DBIndex(string name, IEnumerable<string> columns, bool isUnique) { Name = name; Columns.AddRange(columns); IsUnique = isUnique; }
	}

	public class DBTable {
		public readonly string Name;
		public readonly List<DBColumn> Columns = new List<DBColumn>();
		public readonly List<DBIndex> Indexes = new List<DBIndex>();
		public DBTable(string name) { Name = name; }
		public DBColumn GetColumn(string name) {
			foreach(DBColumn c in Columns) if(string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)) return c;
			return null;
		}
		public void AddColumn(DBColumn column) { if(GetColumn(column.Name) == null) Columns.Add(column); }
		public override string ToString() { return Name; }
	}

	public class JoinNode {
		DBTable table;
		string alias;
		JoinType type;
		CriteriaOperator condition;
		readonly JoinNodeCollection subNodes = new JoinNodeCollection();
		public JoinNode() { }
		public JoinNode(DBTable table, string alias, JoinType type) { this.table = table; this.alias = alias; this.type = type; }
		public DBTable Table { get { return table; } set { table = value; } }
		public string Alias { get { return alias; } set { alias = value; } }
		public JoinType Type { get { return type; } set { type = value; } }
		public CriteriaOperator Condition { get { return condition; } set { condition = value; } }
		public JoinNodeCollection SubNodes { get { return subNodes; } }
		/// <summary>The column of this node's table; a name the table lacks gets a plain column.</summary>
		public DBColumn GetColumn(string name) {
			DBColumn c = table == null ? null : table.GetColumn(name);
			return c ?? new DBColumn(name, false, null, 0, DBColumnType.Unknown);
		}
	}
	public class JoinNodeCollection : List<JoinNode> {
		public JoinNodeCollection() { }
	}

	public abstract class BaseStatement : JoinNode {
		readonly CriteriaOperatorCollection operands = new CriteriaOperatorCollection();
		protected BaseStatement(DBTable table, string alias) : base(table, alias, JoinType.Inner) { }
		public CriteriaOperatorCollection Operands { get { return operands; } }
	}
	public class SortingColumn {
		public CriteriaOperator Property;
		public SortingDirection Direction;
		public SortingColumn(CriteriaOperator property, SortingDirection direction) { Property = property; Direction = direction; }
	}
	public class QuerySortingCollection : List<SortingColumn> { }

	public class SelectStatement : BaseStatement {
		public readonly QuerySortingCollection SortProperties = new QuerySortingCollection();
		public int TopSelectedRecords;
		public SelectStatement(DBTable table, string alias) : base(table, alias) { }
	}
	public class QueryParameterCollection : List<OperandValue> { }
	public abstract class ModificationStatement : BaseStatement {
		readonly QueryParameterCollection parameters = new QueryParameterCollection();
		int recordsAffected;
		protected ModificationStatement(DBTable table, string alias) : base(table, alias) { }
		public QueryParameterCollection Parameters { get { return parameters; } }
		public int RecordsAffected { get { return recordsAffected; } set { recordsAffected = value; } }
	}
	public class InsertStatement : ModificationStatement {
		public ParameterValue IdentityParameter;
		public string IdentityColumn;
		public InsertStatement(DBTable table, string alias) : base(table, alias) { }
	}
	public class UpdateStatement : ModificationStatement {
		public UpdateStatement(DBTable table, string alias) : base(table, alias) { }
	}
	public class DeleteStatement : ModificationStatement {
		public DeleteStatement(DBTable table, string alias) : base(table, alias) { }
	}

	/// <summary>A statement parameter; Tag is its number within one batch.</summary>
	public class ParameterValue : OperandValue {
		public readonly int Tag;
		public ParameterValue(int tag) { Tag = tag; }
		public ParameterValue() : this(-1) { }
		public override CriteriaOperator CloneOperator() { ParameterValue p = new ParameterValue(Tag); p.Value = Value; return p; }
	}

	public interface IQueryCriteriaVisitor : ICriteriaVisitor {
		object Visit(QueryOperand theOperand);
		object Visit(QuerySubQueryContainer theOperand);
	}
	/// <summary>A column of a joined node (NodeAlias null: the statement's own table without alias).</summary>
	public class QueryOperand : CriteriaOperator {
		public string ColumnName;
		public string NodeAlias;
		public DBColumnType ColumnType;
		public QueryOperand(DBColumn column, string nodeAlias) { ColumnName = column.Name; ColumnType = column.ColumnType; NodeAlias = nodeAlias; }
		public QueryOperand(string columnName, string nodeAlias) { ColumnName = columnName; NodeAlias = nodeAlias; }
		public override object Accept(ICriteriaVisitor visitor) { return ((IQueryCriteriaVisitor)visitor).Visit(this); }
		public override CriteriaOperator CloneOperator() { QueryOperand q = new QueryOperand(ColumnName, NodeAlias); q.ColumnType = ColumnType; return q; }
	}
	/// <summary>A correlated sub-select (Node) yielding an aggregate of AggregateProperty.</summary>
	public class QuerySubQueryContainer : CriteriaOperator {
		public BaseStatement Node;
		public CriteriaOperator AggregateProperty;
		public Aggregate AggregateFunction;
		public QuerySubQueryContainer(BaseStatement node, CriteriaOperator aggregateProperty, Aggregate aggregateFunction) { Node = node; AggregateProperty = aggregateProperty; AggregateFunction = aggregateFunction; }
		public override object Accept(ICriteriaVisitor visitor) { return ((IQueryCriteriaVisitor)visitor).Visit(this); }
		public override CriteriaOperator CloneOperator() { return new QuerySubQueryContainer(Node, AggregateProperty, AggregateFunction); }
	}

	public class SelectStatementResultRow {
		public readonly object[] Values;
		public SelectStatementResultRow(object[] values) { Values = values; }
	}
	public class SelectStatementResult {
		public readonly SelectStatementResultRow[] Rows;
		public SelectStatementResult(SelectStatementResultRow[] rows) { Rows = rows; }
	}
	public class SelectedData {
		public readonly SelectStatementResult[] ResultSet;
		public SelectedData(params SelectStatementResult[] resultSet) { ResultSet = resultSet; }
	}
	public class ModificationResult {
		public readonly ParameterValue[] Identities;
		public ModificationResult(params ParameterValue[] identities) { Identities = identities; }
	}

	/// <summary>A store that runs statements (one per connection string).</summary>
	public interface IDataStore {
		AutoCreateOption AutoCreateOption { get; }
		UpdateSchemaResult UpdateSchema(bool dontCreateIfFirstTableNotExist, params DBTable[] tables);
		SelectedData SelectData(params SelectStatement[] selects);
		ModificationResult ModifyData(params ModificationStatement[] dmlStatements);
	}
}

namespace DevExpress.Xpo.DB.Exceptions {
	[Serializable]
	public class SchemaCorrectionNeededException : Exception {
		public SchemaCorrectionNeededException(string message) : base(message) { }
		public SchemaCorrectionNeededException(string message, Exception inner) : base(message, inner) { }
	}
	[Serializable]
	public class UnableToOpenDatabaseException : Exception {
		public UnableToOpenDatabaseException(string connectionString, Exception inner) : base("Unable to open database: " + connectionString + (inner == null ? "" : " (" + inner.Message + ")"), inner) { }
	}
}

namespace DevExpress.Xpo.Exceptions {
	[Serializable]
	public class TypeNotFoundException : Exception {
		public TypeNotFoundException(int typeId) : base(Res.GetString("Session_TypeNotFound", typeId)) { }
	}
}
