#pragma warning disable 1591

namespace DevExpress.Xpo.Exceptions {
	using System;

	/// <summary>
	/// Each stored field is written in GetObjectData and read back in the protected constructor
	/// under the same string key, so renaming a key on one side alone breaks deserialization with a
	/// missing-entry error.
	/// </summary>
	[System.Serializable]
	public class DuplicateKeyPropertyException : Exception {
		string className;
		protected DuplicateKeyPropertyException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			className = info.GetString("className");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("className", className);
			base.GetObjectData(info, context);
		}
		/// <summary>
		/// The class name is passed both as the message format argument and into the field, so
		/// ClassName stays available to handlers without parsing the message.
		/// </summary>
		public DuplicateKeyPropertyException(string className) : base(Res.GetString("MetaData_DuplicateKeyProperty", className)) {
			this.className = className;
		}
		public string ClassName { get { return className; } }
	}
	[System.Serializable]
	public class CannotResolveClassInfoException : Exception {
		string typeName;
		string assemblyName;
		protected CannotResolveClassInfoException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			typeName = info.GetString("typeName");
			assemblyName = info.GetString("assemblyName");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("typeName", typeName);
			info.AddValue("assemblyName", assemblyName);
			base.GetObjectData(info, context);
		}
		/// <summary>
		/// The constructor takes the assembly name first, and the message receives the arguments in
		/// that same order: assembly, then type.
		/// </summary>
		public CannotResolveClassInfoException(string assemblyName, string typeName) : base(Res.GetString("MetaData_CannotResolveClassInfo", assemblyName, typeName)) {
			this.typeName = typeName;
			this.assemblyName = assemblyName;
		}
		public string TypeName { get { return typeName; } }
		string AssemblyName { get { return assemblyName; } }
	}
	[System.Serializable]
	public class XMLDictionaryException : Exception {
		protected XMLDictionaryException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		/// <summary>
		/// The message text is the given detail wrapped in the resource format; no field keeps the
		/// raw detail, so only the formatted Message survives serialization.
		/// </summary>
		public XMLDictionaryException(string message) : base(Res.GetString("MetaData_XMLLoadError", message)) { }
	}
	[System.Serializable]
	public class PropertyTypeMismatchException : Exception {
		string propertyName;
		string associationName;
		protected PropertyTypeMismatchException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			propertyName = info.GetString("propertyName");
			associationName = info.GetString("associationName");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("propertyName", propertyName);
			info.AddValue("associationName", associationName);
			base.GetObjectData(info, context);
		}
		/// <summary>
		/// propertyInfo is dereferenced while the base message is built, so a null member info
		/// throws NullReferenceException before the exception itself exists.
		/// </summary>
		public PropertyTypeMismatchException(DevExpress.Xpo.Metadata.XPMemberInfo propertyInfo, string associationName) : base(Res.GetString("MetaData_PropertyTypeMismatch", propertyInfo.Name, associationName)) {
			this.propertyName = propertyInfo.Name;
			this.associationName = associationName;
		}
		public string PropertyName { get { return propertyName; } }
		public string AssociationName { get { return associationName; } }
	}
	[System.Serializable]
	public class PropertyMissingException : Exception {
		string objectType;
		string propertyName;
		protected PropertyMissingException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			objectType = info.GetString("objectType");
			propertyName = info.GetString("propertyName");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("objectType", objectType);
			info.AddValue("propertyName", propertyName);
			base.GetObjectData(info, context);
		}
		/// <summary>
		/// The resource receives propertyName before objectType, the reverse of the constructor's
		/// parameter order, so the format string is written for that order.
		/// </summary>
		public PropertyMissingException(string objectType, string propertyName) : base(Res.GetString("MetaData_PropertyMissing", propertyName, objectType)) {
			this.objectType = objectType;
			this.propertyName = propertyName;
		}
		public string ObjectType { get { return objectType; } }
		public string PropertyName { get { return propertyName; } }
	}
	[System.Serializable]
	public class AssociationElementTypeMissingException : Exception {
		string propertyName;
		protected AssociationElementTypeMissingException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			propertyName = info.GetString("propertyName");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("propertyName", propertyName);
			base.GetObjectData(info, context);
		}
		public AssociationElementTypeMissingException(string propertyName) : base(Res.GetString("MetaData_AssociationElementTypeMissing", propertyName)) {
			this.propertyName = propertyName;
		}
		public string PropertyName { get { return propertyName; } }
	}
	[System.Serializable]
	public class RequiredAttributeMissingException : Exception {
		string propertyName;
		string attributeName;
		protected RequiredAttributeMissingException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			propertyName = info.GetString("propertyName");
			attributeName = info.GetString("attributeName");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("propertyName", propertyName);
			info.AddValue("attributeName", attributeName);
			base.GetObjectData(info, context);
		}
		/// <summary>
		/// Both names go to the message and to fields, and both are round-tripped by the
		/// serialization pair above.
		/// </summary>
		public RequiredAttributeMissingException(string propertyName, string attributeName) : base(Res.GetString("MetaData_RequiredAttributeMissing", propertyName, attributeName)) {
			this.propertyName = propertyName;
			this.attributeName = attributeName;
		}
		public string PropertyName { get { return propertyName; } }
		public string AttributeName { get { return attributeName; } }
	}
	[System.Serializable]
	public class NonPersistentReferenceFoundException : Exception {
		string objectType;
		protected NonPersistentReferenceFoundException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			objectType = info.GetString("objectType");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("objectType", objectType);
			base.GetObjectData(info, context);
		}
		public NonPersistentReferenceFoundException(string objectType) : base(Res.GetString("MetaData_NonPersistentReferenceFound", objectType)) {
			this.objectType = objectType;
		}
		public string ObjectType { get { return objectType; } }
	}
	[System.Serializable]
	public class CannotFindAppropriateConnectionProviderException : Exception {
		protected CannotFindAppropriateConnectionProviderException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		/// <summary>
		/// The connection string is only embedded in the message; it is not kept in a field or
		/// exposed by a property.
		/// </summary>
		public CannotFindAppropriateConnectionProviderException(string connectionString) : base(Res.GetString("Session_WrongConnectionString", connectionString)) { }
	}
	[System.Serializable]
	public class DifferentObjectsWithSameKeyException : Exception {
		protected DifferentObjectsWithSameKeyException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		public DifferentObjectsWithSameKeyException() : base(Res.GetString("Session_DifferentObjectsWithSameKey")) { }
	}
	[System.Serializable]
	public class CannotChangePropertyWhenSessionIsConnectedException : Exception {
		protected CannotChangePropertyWhenSessionIsConnectedException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		public CannotChangePropertyWhenSessionIsConnectedException(string propertyName) : base(Res.GetString("Session_CannotChangePropertyWhenSessionIsConnected", propertyName)) { }
	}
	[System.Serializable]
	public class CannotReloadPurgedObjectException : Exception {
		protected CannotReloadPurgedObjectException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		public CannotReloadPurgedObjectException() : base(Res.GetString("Session_CannotReloadPurgedObject")) { }
	}
	[System.Serializable]
	public class TransactionSequenceException : Exception {
		protected TransactionSequenceException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		/// <summary>
		/// Unlike its neighbours, this exception uses the caller's explanation verbatim as the
		/// message instead of a resource lookup.
		/// </summary>
		public TransactionSequenceException(string explanation) : base(explanation) {}
	}
	[System.Serializable]
	public class SessionCtorAbsentException : Exception {
		string objectType;
		protected SessionCtorAbsentException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			objectType = info.GetString("objectType");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("objectType", objectType);
			base.GetObjectData(info, context);
		}
		/// <summary>
		/// Only classInfo.FullName is kept, so ObjectType is a string and the class info object is
		/// not held by the exception.
		/// </summary>
		public SessionCtorAbsentException(DevExpress.Xpo.Metadata.XPClassInfo classInfo) : base(Res.GetString("MetaData_SessionCtorAbsent", classInfo.FullName)) {
			objectType = classInfo.FullName;
		}
		public string ObjectType { get { return objectType; } }
	}
	[System.Serializable]
		public class SessionMixingException : Exception {
		Session session;
		object obj;
		protected SessionMixingException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {}
		/// <summary>
		/// The message is built from obj.GetType(), so obj must be non-null; the session and object
		/// are kept as live references for the caller.
		/// </summary>
		public SessionMixingException(Session session, object obj) : base(Res.GetString("Session_SessionMixing", obj.GetType().FullName)) {
			this.session = session;
			this.obj = obj;
		}
		public Session Session { get { return session; } }
		public object Object { get { return obj; } }
	}
	[System.Serializable]
	public class ObjectCacheException : Exception {
		object obj;
		protected ObjectCacheException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		/// <summary>
		/// When innerException is null, an empty string fills its message slot in the resource
		/// format and the inner exception passed to the base is null.
		/// </summary>
		public ObjectCacheException(object id, object theObject, Exception innerException) : base(Res.GetString("Session_CannotAddObjectToObjectCache", theObject.GetType().Name, id, innerException != null ? innerException.Message : string.Empty), innerException) {
			obj = theObject;
		}
		public object Object { get { return obj; } }
	}
	[System.Serializable]
	public class KeysAutogenerationNonSupportedTypeException : Exception {
		string typeName;
		protected KeysAutogenerationNonSupportedTypeException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			typeName = info.GetString("typeName");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("typeName", typeName);
			base.GetObjectData(info, context);
		}
		public KeysAutogenerationNonSupportedTypeException(string typeName) : base(Res.GetString("ConnectionProvider_KeysAutogenerationNonSupportedTypeException", typeName)) {
			this.typeName = typeName;
		}
		public string TypeName { get { return typeName; } }
	}
	[System.Serializable]
	public class CannotLoadInvalidTypeException : Exception {
		string typeName;
		protected CannotLoadInvalidTypeException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			typeName = info.GetString("typeName");
		}
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
			info.AddValue("typeName", typeName);
			base.GetObjectData(info, context);
		}
		public CannotLoadInvalidTypeException(string typeName) : base(Res.GetString("Session_CannotLoadInvalidType", typeName)) {
			this.typeName = typeName;
		}
		public string TypeName { get { return typeName; } }
	}

	[System.Serializable]
	public class SameTableNameException : Exception {
		protected SameTableNameException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		/// <summary>
		/// Both class names appear only in the message; no field stores them.
		/// </summary>
		public SameTableNameException(DevExpress.Xpo.Metadata.XPClassInfo firstClass, DevExpress.Xpo.Metadata.XPClassInfo secondClass) : base(Res.GetString("Metadata_SameTableName", firstClass.FullName, secondClass.FullName)) { }
	}

}
namespace DevExpress.Xpo.Generators {
	using System;
	using System.Data;
	using System.Reflection;
	using System.Collections;
	using System.Text;
	using DevExpress.Xpo;
	using DevExpress.Xpo.DB;
	using DevExpress.Xpo.Metadata;

	/// <summary>
	/// The private constructor leaves GetRange as the only entry point, reached without an
	/// instance.
	/// </summary>
	public class GetRangeHelper {
		private GetRangeHelper() { }
		/// <summary>
		/// Copies src[index] through src[index + count - 1] into a new ArrayList in order; for
		/// index 2 and count 3 it copies src[2], src[3] and src[4]. A negative count fails in the
		/// ArrayList capacity constructor, and a range past the end of src fails in src's indexer;
		/// a count of 0 returns an empty list.
		/// </summary>
		public static ArrayList GetRange(IList src, int index, int count) {
			ArrayList list = new ArrayList(count);
			for (int i = index; i < index + count; i++) {
				list.Add(src[i]);
			}
			return list;
		}
	}
	/// <summary>
	/// Holds a deleted-row setting and an optional types manager and applies both to any criteria
	/// passed to PatchCriteria; the fields are readonly, so one instance always patches the same
	/// way.
	/// </summary>
	public class CollectionCriteriaPatcher {
		public readonly bool SelectDeleted;
		public readonly Helpers.XPObjectTypesManager TypesPatchManager;
		/// <summary>
		/// The result nests the filters: with both patches applied it is And(ObjectType In list,
		/// And(GCRecord Is Null, originalCriteria)), so the original criteria is always kept as the
		/// innermost operand.
		/// </summary>
		public DevExpress.Data.Filtering.CriteriaOperator PatchCriteria(XPClassInfo classInfo, DevExpress.Data.Filtering.CriteriaOperator originalCriteria) {
			DevExpress.Data.Filtering.CriteriaOperator criteria = originalCriteria;
			// For classes whose IsGCRecordObject is set, rows are limited to those whose GCRecord
			// field is null unless SelectDeleted asks for them too.
			if (!SelectDeleted && classInfo.IsGCRecordObject) {
				criteria = DevExpress.Data.Filtering.CriteriaOperator.And(new DevExpress.Data.Filtering.NullOperator(Metadata.Helpers.GCRecordField.StaticName), criteria);
			}
			if (TypesPatchManager != null) {
				// The manager is validated before IsTypedObject is read below, so that flag is
				// inspected only after this call.
				TypesPatchManager.EnsureIsTypedObjectValid();
				// Only classes mapped with Auto or ParentTable inheritance get a type filter.
				if (classInfo.TableMapType == MapInheritanceType.Auto || classInfo.TableMapType == MapInheritanceType.ParentTable) {
						TypesPatchManager.GetObjectType(classInfo);
					if (classInfo.IsTypedObject) {
						// Collects every known object type assignable to classInfo, including
						// classInfo's own type; with types A, B derived from A, and an unrelated
						// C, patching for A yields ObjectType In (A, B).
						ArrayList allQualified = new ArrayList();
						foreach (XPObjectType objectType in TypesPatchManager.AllTypes.Values) {
							if (objectType.TypeClassInfo.IsAssignableTo(classInfo)) {
								allQualified.Add(objectType);
							}
						}
						// The list holds XPObjectType instances, matched against the ObjectType
						// member of the stored rows.
						DevExpress.Data.Filtering.CriteriaOperator patch = new DevExpress.Data.Filtering.InOperator("ObjectType", allQualified);
						criteria = DevExpress.Data.Filtering.CriteriaOperator.And(patch, criteria);
					}
				}
			}
			return criteria;
		}
		public CollectionCriteriaPatcher(bool selectDeleted, Helpers.XPObjectTypesManager typesPatchManager) {
			this.SelectDeleted = selectDeleted;
			this.TypesPatchManager = typesPatchManager;
		}
		/// <summary>
		/// Returns the same instance when there is nothing session-bound to rebind, a null patcher
		/// or one without a types manager; otherwise builds a new patcher with the same
		/// SelectDeleted flag bound to the target session's TypesManager.
		/// </summary>
		public static CollectionCriteriaPatcher CloneToAnotherSession(CollectionCriteriaPatcher original, Session targetSession) {
			if (original == null || original.TypesPatchManager == null) {
				return original;
			} else {
				return new CollectionCriteriaPatcher(original.SelectDeleted, targetSession.TypesManager);
			}
		}
	}
	/// <summary>
	/// Lives for one batch: parametersByValues maps each value or object to the ParameterValue
	/// created for it, and the inserted and deleted tables are created lazily on first
	/// registration.
	/// </summary>
	public class BatchWideDataHolder {
		IDictionary insertedObjects;
		IDictionary deletedObjects;
		readonly IDictionary parametersByValues = new Hashtable();
		readonly XPDictionary dictionary;
		/// <summary>
		/// The new parameter's index is the map's count before the add, so parameters are numbered
		/// 0, 1, 2 in creation order; Hashtable.Add throws ArgumentException if theObject already
		/// has a parameter, and no Value is set here.
		/// </summary>
		public DevExpress.Xpo.DB.ParameterValue CreateIdentityParameter(object theObject) {
			ParameterValue parameter = new ParameterValue(parametersByValues.Count);
			parametersByValues.Add(theObject, parameter);
			return parameter;
		}
		/// <summary>
		/// Returns one shared parameter per distinct value, as judged by the value's Equals and
		/// GetHashCode, so repeated uses in a batch reference the same parameter; for an object
		/// passed to CreateIdentityParameter earlier it returns that identity parameter.
		/// </summary>
		public DevExpress.Data.Filtering.OperandValue GetParameter(object value) {
			// Null gets a fresh, uncached operand because Hashtable does not accept a null key.
			if (value == null) {
				return new DevExpress.Data.Filtering.OperandValue(null);
			}
			ParameterValue cachedParameter = (ParameterValue)parametersByValues[value];
			if (!object.ReferenceEquals(cachedParameter, null)) {
				return cachedParameter;
			}
			// First use of a value: with two parameters already cached, the value 5 gets index 2
			// and Value 5, and a second call with 5 returns this same instance.
			cachedParameter = new ParameterValue(parametersByValues.Count);
			parametersByValues.Add(value, cachedParameter);
			cachedParameter.Value = ExtractPlainValue(value);
			return cachedParameter;
		}
		/// <summary>
		/// A value the dictionary recognises as a persistent object is replaced by its key from
		/// GetId; any other value is returned unchanged.
		/// </summary>
		object ExtractPlainValue(object value) {
			XPClassInfo cachedClassInfo = Dictionary.QueryClassInfo(value);
			if (cachedClassInfo != null) {
				return cachedClassInfo.GetId(value);
			} else {
				return value;
			}
		}
		/// <summary>
		/// Insertion and deletion tables use the object as both key and value, acting as sets;
		/// registering the same object twice throws from Hashtable.Add.
		/// </summary>
		public void RegisterInsertedObject(object theObject) {
			if (insertedObjects == null) insertedObjects = new Hashtable();
			insertedObjects.Add(theObject, theObject);
		}
		public void RegisterDeletedObject(object theObject) {
			if (deletedObjects == null) deletedObjects = new Hashtable();
			deletedObjects.Add(theObject, theObject);
		}
		/// <summary>
		/// Before any insertion is registered the table is null, which is reported as not inserted.
		/// </summary>
		public bool IsObjectAlreadyInserted(object theObject) {
			if (insertedObjects == null) return false;
			return insertedObjects.Contains(theObject);
		}

		/// <summary>
		/// Returns null, not an empty collection, until the first insertion is registered; callers
		/// must check for null.
		/// </summary>
		public System.Collections.ICollection InsertedObjects {
			get {
				if (insertedObjects != null) return insertedObjects.Keys;
				return null;
			}
		}
		/// <summary>
		/// Same null-until-first-registration rule as InsertedObjects, for deleted objects.
		/// </summary>
		public System.Collections.ICollection DeletedObjects {
			get {
				if (deletedObjects != null) return deletedObjects.Keys;
				return null;
			}
		}
		public XPDictionary Dictionary { get { return dictionary; } }
		/// <summary>
		/// Only the provider's Dictionary is kept, read once here; the provider itself is not
		/// retained.
		/// </summary>
		public BatchWideDataHolder(Metadata.Helpers.IXPDictionaryProvider dictionary) {
			this.dictionary = dictionary.Dictionary;
		}
	}

}

#pragma warning restore 1591
