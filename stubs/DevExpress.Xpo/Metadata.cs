// Stand-in for XPO's metadata (DevExpress.Xpo.Metadata): dictionary, class and member infos read by reflection; own code written from the callers in DevExpress.Xpo/src and DigitalPro.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Data.Filtering.Exceptions;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.Metadata {
	/// <summary>
	/// Builds ORM metadata by reflection: a dictionary hands out class infos, and each class info
	/// collects its own members from the .NET type on first use. It then caches one Members list
	/// made of the base-class members, its own members and the soft-delete and object-type service
	/// columns. FindMember, KeyProperty and the table-mapping properties read that cached list.
	/// AddMember clears the cache so that it is rebuilt.
	/// </summary>
	public abstract class XPDictionary : IXPDictionaryProvider {
		readonly Dictionary<string, IntermediateClassInfo> intermediates = new Dictionary<string, IntermediateClassInfo>();
		protected XPDictionary() { }
		XPDictionary IXPDictionaryProvider.Dictionary { get { return this; } }
		public abstract bool CanGetClassInfoByType(Type classType);
		public abstract ICollection Classes { get; }
		public virtual void AddClassInfo(XPClassInfo info) { DropDescendantsCache(info); }
		public abstract XPClassInfo QueryClassInfo(Type classType);
		public abstract XPClassInfo QueryClassInfo(string assemblyName, string className);
		protected virtual void DropDescendantsCache(XPClassInfo changedClassInfo) { }
		/// <summary>The class of a persistent object; null for plain values.</summary>
		public XPClassInfo QueryClassInfo(object theObject) {
			if(theObject == null) return null;
			XPBaseObject bo = theObject as XPBaseObject;
			if(bo != null && bo.FixedClassInfo != null) return bo.FixedClassInfo;
			Type t = theObject.GetType();
			if(t.IsPrimitive || t == typeof(string) || t == typeof(DateTime) || t.IsEnum || t == typeof(decimal)) return null;
			return QueryClassInfo(t);
		}
		public XPClassInfo GetClassInfo(Type classType) {
			XPClassInfo ci = QueryClassInfo(classType);
			if(ci == null) throw new CannotResolveClassInfoException(classType == null ? "" : classType.Assembly.GetName().Name, classType == null ? "null" : classType.FullName);
			return ci;
		}
		public XPClassInfo GetClassInfo(object theObject) {
			XPClassInfo ci = QueryClassInfo(theObject);
			if(ci == null) throw new CannotResolveClassInfoException("", theObject == null ? "null" : theObject.GetType().FullName);
			return ci;
		}
		public XPClassInfo GetClassInfo(string assemblyName, string className) {
			XPClassInfo ci = QueryClassInfo(assemblyName, className);
			if(ci == null) throw new CannotResolveClassInfoException(assemblyName, className);
			return ci;
		}
		/// <summary>The link class of a many-to-many association, one per association name.</summary>
		internal IntermediateClassInfo GetIntermediateClass(string associationName, XPMemberInfo side1, XPMemberInfo side2) {
			lock(intermediates) {
				IntermediateClassInfo ici;
				if(!intermediates.TryGetValue(associationName, out ici)) {
					ici = new IntermediateClassInfo(this, associationName, side1, side2);
					intermediates.Add(associationName, ici);
				}
				return ici;
			}
		}
	}

	public abstract class XPClassInfo {
		readonly XPDictionary dictionary;
		readonly List<XPMemberInfo> ownMembers = new List<XPMemberInfo>();
		readonly List<Attribute> attributes = new List<Attribute>();
		List<XPMemberInfo> allMembers;
		XPMemberInfo keyProperty;
		List<XPMemberInfo> serviceMembers;
		EvaluatorContextDescriptor descriptor;
		protected XPClassInfo(XPDictionary dictionary) { this.dictionary = dictionary; }
		public XPDictionary Dictionary { get { return dictionary; } }
		public abstract XPClassInfo BaseClass { get; }
		public abstract string FullName { get; }
		public abstract Type ClassType { get; }
		public abstract string AssemblyName { get; }
		protected abstract object CreateObjectInstance(Session session);
		protected abstract bool CanPersist { get; }
		public virtual void AddMember(XPMemberInfo newMember) {
			lock(ownMembers) ownMembers.Add(newMember);
			ResetMembers();
		}
		internal void ResetMembers() { allMembers = null; keyProperty = null; }
		public virtual ICollection OwnMembers { get { EnsureMembers(); return ownMembers; } }
		protected virtual void EnsureMembers() { }
		public virtual void AddAttribute(Attribute attribute) { attributes.Add(attribute); }
		protected virtual IEnumerable<Attribute> GetAttributes() { return attributes; }
		public bool HasAttribute(Type attributeType) { return FindAttributeInfo(attributeType) != null; }
		public Attribute FindAttributeInfo(Type attributeType) {
			foreach(Attribute a in GetAttributes()) if(attributeType.IsInstanceOfType(a)) return a;
			return null;
		}
		public string Name { get { string n = FullName; int dot = n.LastIndexOf('.'); return dot < 0 ? n : n.Substring(dot + 1); } }
		public bool IsPersistent { get { return CanPersist; } }
		public object CreateObject(Session session) { return CreateObjectInstance(session); }
		public object CreateNewObject(Session session) { return CreateObjectInstance(session); }
		internal object CreateInstance(Session session) { return CreateObjectInstance(session); }

		/// <summary>Every member, base class first, with the service members of the id class.</summary>
		public ICollection Members {
			get {
				List<XPMemberInfo> members = allMembers;
				if(members == null) {
					members = new List<XPMemberInfo>();
					if(BaseClass != null) foreach(XPMemberInfo m in BaseClass.Members) members.Add(m);
					foreach(XPMemberInfo m in OwnMembers) members.Add(m);
					members.AddRange(ServiceMembers);
					allMembers = members;
				}
				return members;
			}
		}
		List<XPMemberInfo> ServiceMembers {
			get {
				if(serviceMembers == null) {
					List<XPMemberInfo> list = new List<XPMemberInfo>();
					if(IsPersistent && ReferenceEquals(IdClass, this)) {
						if(IsGCRecordObject) list.Add(new GCRecordField(this));
						if(IsTypedObject) list.Add(new ObjectTypeField(this));
					}
					serviceMembers = list;
				}
				return serviceMembers;
			}
		}
		public XPMemberInfo FindMember(string memberName) {
			if(memberName == null) return null;
			foreach(XPMemberInfo m in Members) if(m.Name == memberName) return m;
			foreach(XPMemberInfo m in Members) if(string.Equals(m.Name, memberName, StringComparison.OrdinalIgnoreCase)) return m;
			return null;
		}
		/// <summary>
		/// This GetMember returns null for an unknown name, as FindMember does, whereas XPO's
		/// XPClassInfo.GetMember throws PropertyMissingException.
		/// </summary>
		public XPMemberInfo GetMember(string memberName) { return FindMember(memberName); }
		public ICollection PersistentProperties {
			get { List<XPMemberInfo> r = new List<XPMemberInfo>(); foreach(XPMemberInfo m in Members) if(m.IsPersistent) r.Add(m); return r; }
		}
		public ICollection CollectionProperties {
			get { List<XPMemberInfo> r = new List<XPMemberInfo>(); foreach(XPMemberInfo m in Members) if(m.IsAssociationList) r.Add(m); return r; }
		}
		public ICollection ObjectProperties {
			get { List<XPMemberInfo> r = new List<XPMemberInfo>(); foreach(XPMemberInfo m in Members) if(m.IsPersistent && m.ReferenceType != null) r.Add(m); return r; }
		}
		public XPMemberInfo KeyProperty {
			get {
				if(keyProperty == null) {
					foreach(XPMemberInfo m in Members) if(m.IsKey) { keyProperty = m; break; }
				}
				return keyProperty;
			}
		}
		public virtual MapInheritanceType TableMapType {
			get {
				MapInheritanceAttribute a = (MapInheritanceAttribute)FindAttributeInfo(typeof(MapInheritanceAttribute));
				return a == null || a.MapType == MapInheritanceType.Auto ? MapInheritanceType.OwnTable : a.MapType;
			}
		}
		/// <summary>The topmost persistent class of the chain: its table holds the key sequence.</summary>
		public XPClassInfo IdClass {
			get {
				XPClassInfo result = this;
				for(XPClassInfo c = this; c != null; c = c.BaseClass)
					if(c.IsPersistent) result = c;
				return result;
			}
		}
		/// <summary>The class whose table holds this class's own members.</summary>
		public XPClassInfo TableClass {
			get {
				if(!IsPersistent) return IdClass.IsPersistent ? IdClass.TableClass : null;
				if(TableMapType == MapInheritanceType.ParentTable) {
					for(XPClassInfo c = BaseClass; c != null; c = c.BaseClass)
						if(c.IsPersistent) return c.TableClass;
				}
				return this;
			}
		}
		public string TableName {
			get {
				XPClassInfo tc = TableClass;
				if(tc != null && !ReferenceEquals(tc, this)) return tc.TableName;
				return OwnTableName;
			}
		}
		protected virtual string OwnTableName {
			get {
				PersistentAttribute a = (PersistentAttribute)FindAttributeInfo(typeof(PersistentAttribute));
				return a != null && !string.IsNullOrEmpty(a.MapTo) ? a.MapTo : Name;
			}
		}
		public virtual bool IsGCRecordObject { get { return IsPersistent; } }
		public virtual bool IsTypedObject { get { return IsPersistent; } }
		public bool IsAssignableTo(XPClassInfo other) {
			if(other == null) return false;
			for(XPClassInfo c = this; c != null; c = c.BaseClass)
				if(ReferenceEquals(c, other) || (c.FullName == other.FullName && c.AssemblyName == other.AssemblyName)) return true;
			return false;
		}
		public object GetId(object theObject) { return KeyProperty.GetValue(theObject); }
		public void TouchRecursive(Hashtable touched) {
			if(touched.ContainsKey(this)) return;
			touched[this] = this;
			if(BaseClass != null) BaseClass.TouchRecursive(touched);
			foreach(XPMemberInfo m in Members) {
				if(m.ReferenceType != null) m.ReferenceType.TouchRecursive(touched);
				if(m.IsAssociationList && m.CollectionElementType != null) m.CollectionElementType.TouchRecursive(touched);
			}
		}
		public ICollection GetRefTypes() {
			ArrayList r = new ArrayList();
			foreach(XPMemberInfo m in Members) if(m.ReferenceType != null && !r.Contains(m.ReferenceType)) r.Add(m.ReferenceType);
			return r;
		}
		public EvaluatorContextDescriptor GetEvaluatorContextDescriptor() {
			if(descriptor == null) descriptor = new EvaluatorContextDescriptorXpo(this);
			return descriptor;
		}
		public override string ToString() { return FullName; }
	}

	/// <summary>A class read from a .NET type: public fields and properties, and members marked Persistent.</summary>
	public class ReflectionClassInfo : XPClassInfo {
		readonly Type classType;
		readonly XPClassInfo baseClass;
		bool membersBuilt;
		public ReflectionClassInfo(Type classType, XPDictionary dictionary) : base(dictionary) {
			this.classType = classType;
			if(classType.BaseType != null && classType.BaseType != typeof(object)) baseClass = dictionary.QueryClassInfo(classType.BaseType);
			dictionary.AddClassInfo(this);
		}
		public override XPClassInfo BaseClass { get { return baseClass; } }
		public override string FullName { get { return classType.FullName; } }
		public override Type ClassType { get { return classType; } }
		public override string AssemblyName { get { return classType.Assembly.GetName().Name; } }
		protected override string OwnTableName {
			get {
				foreach(PersistentAttribute a in classType.GetCustomAttributes(typeof(PersistentAttribute), false))
					if(!string.IsNullOrEmpty(a.MapTo)) return a.MapTo;
				return classType.Name;
			}
		}
		protected override bool CanPersist { get { return !classType.IsDefined(typeof(NonPersistentAttribute), false); } }
		public override bool IsGCRecordObject { get { return IsPersistent && classType != typeof(XPObjectType); } }
		public override bool IsTypedObject { get { return IsPersistent && classType != typeof(XPObjectType); } }
		protected override IEnumerable<Attribute> GetAttributes() {
			foreach(Attribute a in base.GetAttributes()) yield return a;
			foreach(object a in classType.GetCustomAttributes(false)) yield return (Attribute)a;
		}
		protected override object CreateObjectInstance(Session session) {
			const BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
			ConstructorInfo ctor = classType.GetConstructor(flags, null, new Type[] { typeof(Session) }, null);
			try {
				if(ctor != null) return ctor.Invoke(new object[] { session });
				ctor = classType.GetConstructor(flags, null, Type.EmptyTypes, null);
				if(ctor == null) throw new SessionCtorAbsentException(this);
				return ctor.Invoke(new object[0]);
			} catch(TargetInvocationException e) {
				throw e.InnerException ?? e;
			}
		}
		protected override void EnsureMembers() {
			if(membersBuilt) return;
			lock(this) {
				if(membersBuilt) return;
				membersBuilt = true;
				if(classType == typeof(XPBaseObject)) return;
				const BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly;
				foreach(FieldInfo f in classType.GetFields(flags)) {
					if(f.Name.IndexOf('<') >= 0 || f.Name.IndexOf('$') >= 0) continue;
					if(!f.IsPublic && (!f.IsDefined(typeof(PersistentAttribute), false) || f.IsDefined(typeof(NonPersistentAttribute), false))) continue;
					if(!IsMemberType(f.FieldType)) continue;
					base.AddMember(new ReflectionFieldInfo(this, f));
				}
				foreach(PropertyInfo p in classType.GetProperties(flags)) {
					if(p.GetIndexParameters().Length > 0 || p.GetGetMethod(true) == null) continue;
					bool isPublic = p.GetGetMethod() != null;
					bool persistentAttr = p.IsDefined(typeof(PersistentAttribute), false);
					if(!isPublic && !persistentAttr) continue;
					if(typeof(XPBaseCollection).IsAssignableFrom(p.PropertyType)) {
						if(p.IsDefined(typeof(AssociationAttribute), false)) base.AddMember(new ReflectionPropertyInfo(this, p));
						continue;
					}
					if(p.IsDefined(typeof(NonPersistentAttribute), false)) {
						if(isPublic && p.GetSetMethod() != null && IsMemberType(p.PropertyType)) base.AddMember(new ReflectionPropertyInfo(this, p));
						continue;
					}
					if(p.GetSetMethod(true) == null && !persistentAttr) continue;
					if(!IsMemberType(p.PropertyType)) continue;
					base.AddMember(new ReflectionPropertyInfo(this, p));
				}
			}
		}
		bool IsMemberType(Type t) {
			return DBColumn.IsStorableType(t) || Dictionary.CanGetClassInfoByType(t);
		}
		public override ICollection OwnMembers { get { EnsureMembers(); return base.OwnMembers; } }
	}

	public abstract class XPMemberInfo {
		readonly XPClassInfo owner;
		readonly List<Attribute> attributes = new List<Attribute>();
		protected XPMemberInfo(XPClassInfo owner, bool isServiceField) { this.owner = owner; }
		public XPClassInfo Owner { get { return owner; } }
		public abstract string Name { get; }
		public abstract bool IsPublic { get; }
		public abstract Type MemberType { get; }
		protected abstract bool CanPersist { get; }
		public abstract object GetValue(object theObject);
		public abstract void SetValue(object theObject, object theValue);
		public virtual bool IsReadOnly { get { return false; } }
		public virtual void AddAttribute(Attribute attribute) { attributes.Add(attribute); }
		protected virtual IEnumerable<Attribute> GetAttributes() { return attributes; }
		public bool HasAttribute(Type attributeType) { return FindAttributeInfo(attributeType) != null; }
		public Attribute FindAttributeInfo(Type attributeType) {
			foreach(Attribute a in GetAttributes()) if(attributeType.IsInstanceOfType(a)) return a;
			return null;
		}
		public virtual XPClassInfo ReferenceType {
			get {
				Type t = MemberType;
				if(t == null || IsAssociationList || DBColumn.IsStorableType(t)) return null;
				return owner.Dictionary.QueryClassInfo(t);
			}
		}
		public bool IsAssociationList { get { return MemberType != null && typeof(XPBaseCollection).IsAssignableFrom(MemberType); } }
		public bool IsCollection { get { return IsAssociationList; } }
		public bool IsPersistent { get { return CanPersist && !IsAssociationList; } }
		public virtual bool IsKey { get { return HasAttribute(typeof(KeyAttribute)); } }
		public virtual bool IsIdentity {
			get {
				KeyAttribute k = (KeyAttribute)FindAttributeInfo(typeof(KeyAttribute));
				if(k == null || !k.AutoGenerate) return false;
				Type t = MemberType;
				return t == typeof(int) || t == typeof(long) || t == typeof(short);
			}
		}
		public bool IsAggregated { get { return HasAttribute(typeof(AggregatedAttribute)); } }
		public bool IsDelayed { get { return HasAttribute(typeof(DelayedAttribute)); } }
		public bool IsAssociation { get { return HasAttribute(typeof(AssociationAttribute)); } }
		public virtual ValueConverter Converter { get { return null; } }
		public virtual XPMemberInfo ValueParent { get { return null; } }
		public bool IsManyToMany {
			get { XPMemberInfo other = IsAssociationList ? GetAssociatedMember() : null; return other != null && other.IsAssociationList; }
		}
		public string MappingField {
			get {
				PersistentAttribute a = (PersistentAttribute)FindAttributeInfo(typeof(PersistentAttribute));
				return a != null && !string.IsNullOrEmpty(a.MapTo) ? a.MapTo : Name;
			}
		}
		public int MappingFieldSize {
			get {
				SizeAttribute a = (SizeAttribute)FindAttributeInfo(typeof(SizeAttribute));
				return a != null ? a.Size : SizeAttribute.DefaultStringMappingFieldSize;
			}
		}
		/// <summary>True when this member is a column of ci's table (the key is in every table of the chain).</summary>
		public bool IsMappingClass(XPClassInfo ci) {
			if(ci == null || !IsPersistent) return false;
			if(IsKey) return true;
			XPClassInfo memberTable = owner.IsPersistent ? owner.TableClass : ci.IdClass.TableClass;
			return ReferenceEquals(memberTable, ci.TableClass);
		}
		/// <summary>The class of the collection's elements (from the association's element type).</summary>
		public XPClassInfo CollectionElementType {
			get {
				if(!IsAssociationList) return null;
				AssociationAttribute a = (AssociationAttribute)FindAttributeInfo(typeof(AssociationAttribute));
				if(a == null || a.ElementType == null) throw new AssociationElementTypeMissingException(Name);
				return owner.Dictionary.GetClassInfo(a.ElementType);
			}
		}
		string AssociationName {
			get { AssociationAttribute a = (AssociationAttribute)FindAttributeInfo(typeof(AssociationAttribute)); return a == null ? null : a.Name; }
		}
		/// <summary>The member on the other side of the association; null for a one-ended association.</summary>
		public XPMemberInfo GetAssociatedMember() {
			string name = AssociationName;
			if(name == null) return null;
			XPClassInfo other = IsAssociationList ? CollectionElementType : ReferenceType;
			if(other == null) return null;
			foreach(XPMemberInfo m in other.Members)
				if(!ReferenceEquals(m, this) && m.AssociationName == name && m.Name != Name) return m;
			return null;
		}
		/// <summary>The link class of a many-to-many collection.</summary>
		public XPClassInfo IntermediateClass {
			get {
				if(!IsManyToMany) return null;
				return owner.Dictionary.GetIntermediateClass(AssociationName, this, GetAssociatedMember());
			}
		}
		public override string ToString() { return owner.FullName + "." + Name; }
	}

	public class ReflectionFieldInfo : XPMemberInfo {
		readonly FieldInfo fieldInfo;
		public ReflectionFieldInfo(XPClassInfo owner, FieldInfo fieldInfo) : base(owner, false) {
			this.fieldInfo = fieldInfo;
			foreach(object a in fieldInfo.GetCustomAttributes(true)) AddAttribute((Attribute)a);
		}
		public override string Name { get { return fieldInfo.Name; } }
		public override bool IsPublic { get { return fieldInfo.IsPublic; } }
		public override Type MemberType { get { return fieldInfo.FieldType; } }
		protected override bool CanPersist { get { return !HasAttribute(typeof(NonPersistentAttribute)); } }
		public override object GetValue(object theObject) { return fieldInfo.GetValue(theObject); }
		public override void SetValue(object theObject, object theValue) { fieldInfo.SetValue(theObject, MemberValues.ChangeType(theValue, fieldInfo.FieldType)); }
	}

	/// <summary>A property; a Delayed one keeps its value in the named XPDelayedProperty field.</summary>
	public class ReflectionPropertyInfo : XPMemberInfo {
		readonly PropertyInfo property;
		FieldInfo delayedField;
		public ReflectionPropertyInfo(XPClassInfo owner, PropertyInfo property) : base(owner, false) {
			this.property = property;
			foreach(object a in property.GetCustomAttributes(true)) AddAttribute((Attribute)a);
			DelayedAttribute d = (DelayedAttribute)FindAttributeInfo(typeof(DelayedAttribute));
			if(d != null && d.FieldName != null)
				delayedField = property.DeclaringType.GetField(d.FieldName, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
		}
		public override string Name { get { return property.Name; } }
		public override bool IsPublic { get { return property.GetGetMethod() != null; } }
		public override Type MemberType { get { return property.PropertyType; } }
		public override bool IsReadOnly { get { return property.GetSetMethod(true) == null; } }
		protected override bool CanPersist { get { return !HasAttribute(typeof(NonPersistentAttribute)) && (!IsReadOnly || delayedField != null); } }
		public XPDelayedProperty GetDelayedStore(object theObject) { return delayedField == null ? null : delayedField.GetValue(theObject) as XPDelayedProperty; }
		public override object GetValue(object theObject) {
			try { return property.GetValue(theObject, null); } catch(TargetInvocationException e) { throw e.InnerException ?? e; }
		}
		public override void SetValue(object theObject, object theValue) {
			if(IsAssociationList) return;
			MethodInfo setter = property.GetSetMethod(true);
			if(setter == null) {
				XPDelayedProperty store = GetDelayedStore(theObject);
				if(store != null) store.Value = theValue;
				return;
			}
			try { setter.Invoke(theObject, new object[] { MemberValues.ChangeType(theValue, property.PropertyType) }); } catch(TargetInvocationException e) { throw e.InnerException ?? e; }
		}
	}

	/// <summary>The link class of a many-to-many association: an OID key and one reference per side, named after that side's collection.</summary>
	public class IntermediateClassInfo : XPClassInfo {
		readonly string associationName;
		readonly Dictionary<string, XPMemberInfo> fieldsBySide = new Dictionary<string, XPMemberInfo>();
		internal IntermediateClassInfo(XPDictionary dictionary, string associationName, XPMemberInfo side1, XPMemberInfo side2) : base(dictionary) {
			this.associationName = associationName;
			new IntermediateKeyMember(this);
			AddSide(side1);
			if(side2 != null && side2.Name != side1.Name) AddSide(side2);
			dictionary.AddClassInfo(this);
		}
		void AddSide(XPMemberInfo collection) {
			fieldsBySide[collection.Name] = new IntermediateReferenceMember(this, collection.Name, collection.CollectionElementType);
		}
		public XPMemberInfo GetFieldInfo(XPMemberInfo collectionMember) { return fieldsBySide[collectionMember.Name]; }
		public override XPClassInfo BaseClass { get { return null; } }
		public override string FullName { get { return "Intermediate." + associationName; } }
		public override Type ClassType { get { return null; } }
		public override string AssemblyName { get { return string.Empty; } }
		protected override string OwnTableName { get { return associationName; } }
		protected override bool CanPersist { get { return true; } }
		public override bool IsGCRecordObject { get { return false; } }
		public override bool IsTypedObject { get { return false; } }
		protected override object CreateObjectInstance(Session session) { return new IntermediateObject(session, this); }
	}
	class IntermediateKeyMember : XPMemberInfo {
		public IntermediateKeyMember(XPClassInfo owner) : base(owner, false) { AddAttribute(new KeyAttribute(true)); owner.AddMember(this); }
		public override string Name { get { return "OID"; } }
		public override bool IsPublic { get { return true; } }
		public override Type MemberType { get { return typeof(int); } }
		protected override bool CanPersist { get { return true; } }
		public override object GetValue(object theObject) { return ((IntermediateObject)theObject).Oid; }
		public override void SetValue(object theObject, object theValue) { ((IntermediateObject)theObject).Oid = theValue == null ? 0 : Convert.ToInt32(theValue); }
	}
	class IntermediateReferenceMember : XPMemberInfo {
		readonly string name;
		readonly XPClassInfo referenceType;
		public IntermediateReferenceMember(XPClassInfo owner, string name, XPClassInfo referenceType) : base(owner, false) {
			this.name = name; this.referenceType = referenceType;
			AddAttribute(new IndexedAttribute());
			owner.AddMember(this);
		}
		public override string Name { get { return name; } }
		public override bool IsPublic { get { return true; } }
		public override Type MemberType { get { return referenceType.ClassType ?? typeof(object); } }
		public override XPClassInfo ReferenceType { get { return referenceType; } }
		protected override bool CanPersist { get { return true; } }
		public override object GetValue(object theObject) { return ((IXPCustomPropertyStore)theObject).GetCustomPropertyValue(this); }
		public override void SetValue(object theObject, object theValue) { ((IXPCustomPropertyStore)theObject).SetCustomPropertyValue(this, theValue); }
	}
}

namespace DevExpress.Xpo.Metadata.Helpers {
	/// <summary>A column the ORM keeps for itself (soft-delete mark, object type).</summary>
	public abstract class ServiceField : XPMemberInfo {
		protected ServiceField(XPClassInfo owner) : base(owner, true) { }
		public override bool IsPublic { get { return false; } }
		protected override bool CanPersist { get { return true; } }
	}
	/// <summary>Soft-delete mark: null while the object lives, a number once deleted.</summary>
	public class GCRecordField : ServiceField {
		public const string StaticName = "GCRecord";
		public GCRecordField(XPClassInfo owner) : base(owner) { AddAttribute(new IndexedAttribute()); }
		public override string Name { get { return StaticName; } }
		public override Type MemberType { get { return typeof(int); } }
		public override object GetValue(object theObject) { return ObjectState.Get(theObject, true).GCRecord; }
		public override void SetValue(object theObject, object theValue) { ObjectState.Get(theObject, true).GCRecord = theValue; }
	}
	/// <summary>The stored type of the row (a reference to XPObjectType), so that subclasses load as themselves.</summary>
	public class ObjectTypeField : ServiceField {
		public const string StaticName = "ObjectType";
		public ObjectTypeField(XPClassInfo owner) : base(owner) { }
		public override string Name { get { return StaticName; } }
		public override Type MemberType { get { return typeof(XPObjectType); } }
		public override object GetValue(object theObject) {
			IXPSimpleObject so = theObject as IXPSimpleObject;
			Session session = Session.WritingSession ?? (so != null && so.Session != null ? so.Session : Session.DefaultSession);
			return session.TypesManager.GetObjectType(session.GetClassInfo(theObject));
		}
		public override void SetValue(object theObject, object theValue) { }
	}

	/// <summary>A member path such as IPTC.Caption, one member per step.</summary>
	public class MemberInfoCollection : CollectionBase {
		readonly XPClassInfo classInfo;
		public MemberInfoCollection(XPClassInfo classInfo) { this.classInfo = classInfo; }
		public MemberInfoCollection(XPClassInfo classInfo, params XPMemberInfo[] members) : this(classInfo) { foreach(XPMemberInfo m in members) Add(m); }
		public MemberInfoCollection(XPClassInfo classInfo, string path) : this(classInfo, path, true) { }
		public MemberInfoCollection(XPClassInfo classInfo, string path, bool throwOnError) : this(classInfo) {
			if(string.IsNullOrEmpty(path)) return;
			XPClassInfo current = classInfo;
			foreach(string token in path.Split('.')) {
				XPMemberInfo m = current == null ? null : current.FindMember(token);
				if(m == null) {
					if(throwOnError || true) throw new InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", classInfo.FullName, path));
				}
				Add(m);
				current = m.ReferenceType ?? m.CollectionElementType;
			}
		}
		public XPClassInfo ClassInfo { get { return classInfo; } }
		public void Add(XPMemberInfo member) { InnerList.Add(member); }
		public void Remove(XPMemberInfo member) { InnerList.Remove(member); }
		public bool Contains(XPMemberInfo member) { return InnerList.Contains(member); }
		public XPMemberInfo this[int index] { get { return (XPMemberInfo)InnerList[index]; } }
		public static XPMemberInfo GetMember(XPClassInfo classInfo, string name) { return classInfo.FindMember(name); }
	}

	/// <summary>Converts stored and given values to a member's .NET type.</summary>
	public static class MemberValues {
		public static object ChangeType(object value, Type type) {
			if(value == null || value is DBNull) return type.IsValueType ? Activator.CreateInstance(type) : null;
			if(type.IsInstanceOfType(value)) return value;
			Type target = type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Nullable<>) ? Nullable.GetUnderlyingType(type) : type;
			if(target.IsEnum) {
				if(value is string) return Enum.Parse(target, (string)value);
				return Enum.ToObject(target, Convert.ChangeType(value, Enum.GetUnderlyingType(target), System.Globalization.CultureInfo.InvariantCulture));
			}
			if(target == typeof(bool) && value is string) return ((string)value) != "0" && !string.Equals((string)value, "false", StringComparison.OrdinalIgnoreCase);
			if(target == typeof(DateTime) && value is string) return DateTime.Parse((string)value, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.RoundtripKind);
			if(target == typeof(Guid)) return value is byte[] ? new Guid((byte[])value) : new Guid(value.ToString());
			if(value is IConvertible && typeof(IConvertible).IsAssignableFrom(target)) return Convert.ChangeType(value, target, System.Globalization.CultureInfo.InvariantCulture);
			return value;
		}
	}
}
