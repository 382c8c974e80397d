// Stand-in for the XPO mapping attributes; own code written from the attribute uses in DigitalPro's imageDB classes.
using System;

namespace DevExpress.Xpo {
	/// <summary>On a class: stored, optionally under a table name. On a member: stored even when not public.</summary>
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
	public sealed class PersistentAttribute : Attribute {
		public static readonly Type AttributeType = typeof(PersistentAttribute);
		readonly string mapTo;
		public PersistentAttribute() { }
		public PersistentAttribute(string mapTo) { this.mapTo = mapTo; }
		public string MapTo { get { return mapTo; } }
	}
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = false)]
	public sealed class NonPersistentAttribute : Attribute {
		public static readonly Type AttributeType = typeof(NonPersistentAttribute);
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class KeyAttribute : Attribute {
		bool autoGenerate;
		public KeyAttribute() { }
		public KeyAttribute(bool autoGenerate) { this.autoGenerate = autoGenerate; }
		public bool AutoGenerate { get { return autoGenerate; } set { autoGenerate = value; } }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class SizeAttribute : Attribute {
		public const int DefaultStringMappingFieldSize = 100;
		public const int Unlimited = -1;
		readonly int size;
		public SizeAttribute(int size) { this.size = size; }
		public int Size { get { return size; } }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class IndexedAttribute : Attribute {
		bool unique;
		public IndexedAttribute() { }
		public bool Unique { get { return unique; } set { unique = value; } }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class AssociationAttribute : Attribute {
		readonly string name;
		readonly Type elementType;
		public AssociationAttribute(string name) { this.name = name; }
		public AssociationAttribute(string name, Type elementType) { this.name = name; this.elementType = elementType; }
		public string Name { get { return name; } }
		public Type ElementType { get { return elementType; } }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class AggregatedAttribute : Attribute { }
	/// <summary>The member's value lives in the named XPDelayedProperty field and is read on first use.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class DelayedAttribute : Attribute {
		readonly string fieldName;
		public DelayedAttribute() { }
		public DelayedAttribute(string fieldName) { this.fieldName = fieldName; }
		public string FieldName { get { return fieldName; } }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class ExplicitLoadingAttribute : Attribute {
		public ExplicitLoadingAttribute() { }
		/// <summary>
		/// The depth argument is ignored and no Depth property is kept in this stub, unlike XPO,
		/// whose ExplicitLoadingAttribute exposes the depth it was given.
		/// </summary>
		public ExplicitLoadingAttribute(int depth) { }
	}
	[AttributeUsage(AttributeTargets.Class)]
	public sealed class MapInheritanceAttribute : Attribute {
		readonly MapInheritanceType mapType;
		public MapInheritanceAttribute(MapInheritanceType mapType) { this.mapType = mapType; }
		public MapInheritanceType MapType { get { return mapType; } }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class DbTypeAttribute : Attribute {
		readonly string dbColumnTypeName;
		public DbTypeAttribute(string dbColumnTypeName) { this.dbColumnTypeName = dbColumnTypeName; }
		public string DbColumnTypeName { get { return dbColumnTypeName; } }
	}
}
