// Stand-in for XPO's Session, data layers and XpoDefault: loading, saving and deleting objects through the generators and helpers in DevExpress.Xpo/src; own code written from the callers in DevExpress.Xpo/src and DigitalPro.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Generators;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo {
	public partial class Session : Component, ISessionProvider {
		static Session defaultSession;
		static readonly object defaultSessionLock = new object();
		protected XPDictionary dict;
		IDataLayer dataLayer;
		bool ownsDataLayer;
		string connectionString;
		AutoCreateOption autoCreateOption = AutoCreateOption.DatabaseAndSchema;
		SessionCache cache;
		XPObjectTypesManager typesManager;
		readonly object sync = new object();
		readonly HashSet<object> saving = new HashSet<object>(ReferenceComparer.Instance);
		[ThreadStatic] static Session writingSession;
		/// <summary>The session writing on this thread, if any (type records are looked up through it).</summary>
		internal static Session WritingSession { get { return writingSession; } }

		public Session() { }
		public Session(IDataLayer layer) { dataLayer = layer; if(layer != null) dict = layer.Dictionary; }
		public Session(IContainer container) : this() { if(container != null) container.Add(this); }

		/// <summary>The session of objects and collections made without one.</summary>
		public static Session DefaultSession {
			get {
				lock(defaultSessionLock) {
					if(defaultSession == null) defaultSession = new Session();
					return defaultSession;
				}
			}
			set { lock(defaultSessionLock) defaultSession = value; }
		}
		public static XPDictionary CreateDesignTimeDictionary(ISite site) { return new DesignTimeReflection(site); }

		public virtual XPDictionary Dictionary {
			get {
				if(dict == null) dict = dataLayer != null ? dataLayer.Dictionary : new ReflectionDictionary();
				return dict;
			}
		}
		Session ISessionProvider.Session { get { return this; } }
		public IDataLayer DataLayer { get { return dataLayer; } }
		public string ConnectionString {
			get { return connectionString; }
			set {
				if(dataLayer != null && value != connectionString) throw new CannotChangePropertyWhenSessionIsConnectedException("ConnectionString");
				connectionString = value;
			}
		}
		public AutoCreateOption AutoCreateOption { get { return autoCreateOption; } set { autoCreateOption = value; } }
		public bool IsConnected { get { return dataLayer != null; } }
		public bool IsUnitOfWork { get { return false; } }
		public CacheBehavior GetCacheBehavior() { return CacheBehavior.Strong; }
		public SessionCache Cache {
			get {
				if(cache == null) cache = new SessionCache(Dictionary, GetCacheBehavior());
				return cache;
			}
		}
		public XPObjectTypesManager TypesManager {
			get {
				if(typesManager == null) typesManager = new XPObjectTypesManager(this);
				return typesManager;
			}
		}

		/// <summary>Opens the store named by ConnectionString (or the default data layer) and makes sure the type table exists.</summary>
		public void Connect() {
			lock(sync) {
				if(dataLayer != null) return;
				if(connectionString != null) {
					dataLayer = new SimpleDataLayer(Dictionary, XpoDefault.GetConnectionProvider(connectionString, autoCreateOption));
					ownsDataLayer = true;
				} else {
					dataLayer = XpoDefault.GetDataLayer(Dictionary);
					ownsDataLayer = XpoDefault.DataLayer == null;
				}
				EnsureSchema(Dictionary.GetClassInfo(typeof(XPObjectType)));
			}
		}
		/// <summary>Closes this session's own connection so that the store file is released.</summary>
		public void Disconnect() {
			lock(sync) {
				if(dataLayer != null && ownsDataLayer) dataLayer.Dispose();
				dataLayer = null;
				typesManager = null;
			}
		}
		protected override void Dispose(bool disposing) {
			if(disposing) Disconnect();
			base.Dispose(disposing);
		}
		public IDbConnection Connection { get { Connect(); return dataLayer.Connection; } }
		IDataLayer Layer { get { if(dataLayer == null) Connect(); return dataLayer; } }
		internal void EnsureSchema(XPClassInfo classInfo) {
			SimpleDataLayer layer = Layer as SimpleDataLayer;
			if(layer != null) layer.EnsureSchema(classInfo);
			else Layer.UpdateSchema(false, classInfo);
		}
		public void UpdateSchema(params Type[] types) {
			foreach(Type t in types) EnsureSchema(GetClassInfo(t));
		}
		/// <summary>Makes sure each persistent class known so far has its XPObjectType row.</summary>
		public void CreateObjectTypeRecords() {
			CreateObjectTypeRecords((XPClassInfo[])new ArrayList(Dictionary.Classes).ToArray(typeof(XPClassInfo)));
		}
		public void CreateObjectTypeRecords(params XPClassInfo[] classes) {
			lock(sync) {
				Connect();
				foreach(XPClassInfo ci in classes) if(ci.IsPersistent && ci.IsTypedObject) TypesManager.GetObjectType(ci);
			}
		}

		public XPClassInfo GetClassInfo(object theObject) { return Dictionary.GetClassInfo(theObject); }
		public XPClassInfo GetClassInfo(Type classType) { return Dictionary.GetClassInfo(classType); }
		public XPClassInfo GetClassInfo(string assemblyName, string className) { return Dictionary.GetClassInfo(assemblyName, className); }
		public object GetKeyValue(object theObject) { return GetClassInfo(theObject).GetId(theObject); }
		public object GetLoadedObjectByKey(XPClassInfo classInfo, object key) { return Cache.GetLoadedObjectByKey(classInfo, key); }

		/// <summary>Not yet stored (a copy made with MemberwiseClone counts as new).</summary>
		public bool IsNewObject(object theObject) {
			if(theObject == null) return false;
			ObjectState state = ObjectState.Get(theObject, false);
			return state == null || !state.Persisted;
		}
		public bool IsNewObject(object theObject, bool inTransaction) { return IsNewObject(theObject); }
		public bool IsObjectToSave(object theObject) { return false; }
		public bool IsObjectToSave(object theObject, bool inTransaction) { return false; }
		public bool IsObjectToDelete(object theObject) { return false; }
		public bool IsObjectToDelete(object theObject, bool inTransaction) { return false; }
		public bool IsObjectMarkedDeleted(object theObject) { ObjectState s = ObjectState.Get(theObject, false); return s != null && s.Deleted; }

		// ---- loading ----
		public ICollection GetObjects(XPClassInfo classInfo, CriteriaOperator criteria, SortingCollection sorting, int topSelectedRecords, CollectionCriteriaPatcher patcher, bool force) {
			lock(sync) {
				EnsureSchema(classInfo);
				ObjectSelectGenerator gen = new ObjectSelectGenerator(classInfo, new BatchWideDataHolder(Dictionary), patcher, sorting, topSelectedRecords);
				SelectStatement select = gen.GenerateSelect(criteria);
				SelectStatementResult result = Layer.SelectData(select).ResultSet[0];
				PrefetchReferences(gen.LoadedMembers, result.Rows);
				ArrayList objects = new ArrayList(result.Rows.Length);
				foreach(SelectStatementResultRow row in result.Rows) {
					object o = Materialize(classInfo, gen.LoadedMembers, row.Values, force);
					if(o != null) objects.Add(o);
				}
				return objects;
			}
		}
		public ICollection GetObjects(XPClassInfo classInfo, CriteriaOperator criteria, SortingCollection sorting, int topSelectedRecords, bool selectDeleted, bool force) {
			return GetObjects(classInfo, criteria, sorting, topSelectedRecords, new CollectionCriteriaPatcher(selectDeleted, TypesManager), force);
		}
		/// <summary>Loads the objects the rows refer to (through plain references) with one query per 500 keys.</summary>
		void PrefetchReferences(IList<XPMemberInfo> members, SelectStatementResultRow[] rows) {
			if(rows.Length < 2) return;
			for(int i = 0; i < members.Count; i++) {
				XPMemberInfo m = members[i];
				XPClassInfo refClass = m.ReferenceType;
				if(refClass == null || m is ServiceField || m.IsDelayed) continue;
				XPMemberInfo refKey = refClass.KeyProperty;
				List<object> keys = new List<object>();
				HashSet<string> seen = new HashSet<string>();
				foreach(SelectStatementResultRow row in rows) {
					object raw = row.Values[i];
					if(raw == null) continue;
					object key = MemberValues.ChangeType(raw, refKey.MemberType);
					if(Cache.GetLoadedObjectByKey(refClass, key) != null || !seen.Add(ObjectCache.MakeKey(refClass, key))) continue;
					keys.Add(key);
				}
				for(int start = 0; start < keys.Count; start += 500) {
					InOperator inKeys = new InOperator(new OperandProperty(refKey.Name));
					for(int k = start; k < Math.Min(keys.Count, start + 500); k++) inKeys.Operands.Add(new OperandValue(keys[k]));
					GetObjects(refClass, inKeys, null, 0, new CollectionCriteriaPatcher(true, refClass.IsTypedObject ? TypesManager : null), false);
				}
			}
		}
		object Materialize(XPClassInfo classInfo, IList<XPMemberInfo> members, object[] values, bool force) {
			XPMemberInfo keyMember = members[0];
			object key = MemberValues.ChangeType(values[0], keyMember.MemberType);
			XPClassInfo actual = classInfo;
			if(classInfo.IsTypedObject) {
				for(int i = 0; i < members.Count; i++) {
					if(members[i] is ObjectTypeField && values[i] != null) {
						try {
							XPClassInfo stored = TypesManager.GetObjectType(Convert.ToInt32(values[i])).TypeClassInfo;
							if(stored != null) actual = stored;
						} catch(TypeNotFoundException) { }
						break;
					}
				}
				if(!actual.IsAssignableTo(classInfo)) return null;
			}
			object existing = Cache.GetLoadedObjectByKey(actual, key);
			if(existing != null && !force) return existing;
			if(!ReferenceEquals(actual, classInfo)) {
				List<XPMemberInfo> actualMembers = ObjectSelectGenerator.GetLoadedMembers(actual);
				if(actualMembers.Count != members.Count) return GetObjectByKey(actual, key, force, true);
			}
			object theObject = existing;
			if(theObject == null) {
				XPBaseObject.BeginLoadingConstruction();
				try { theObject = actual.CreateInstance(this); } finally { XPBaseObject.EndLoadingConstruction(); }
			}
			ObjectState state = ObjectState.Get(theObject, true);
			state.Persisted = true;
			state.Deleted = false;
			Cache.loadedObjects.Add(actual, theObject, key);
			IXPObject events = theObject as IXPObject;
			state.IsLoading = true;
			try {
				if(events != null) events.OnLoading();
				for(int i = 0; i < members.Count; i++) SetLoadedValue(theObject, members[i], values[i]);
			} finally { state.IsLoading = false; }
			if(state.Collections != null)
				foreach(XPCollection c in state.Collections.Values) if(c.Helper.Loaded) { c.Helper.ClearChangesCache(); c.Helper.Clear(); }
			if(events != null) events.OnLoaded();
			return theObject;
		}
		void SetLoadedValue(object theObject, XPMemberInfo member, object value) {
			if(member is ObjectTypeField) return;
			if(member is GCRecordField) {
				ObjectState state = ObjectState.Get(theObject, true);
				state.GCRecord = value == null ? null : (object)Convert.ToInt32(value);
				state.Deleted = value != null;
				return;
			}
			XPClassInfo refClass = member.ReferenceType;
			if(refClass == null) { member.SetValue(theObject, SqliteConnectionProvider.FromStorage(value, member.MemberType)); return; }
			object refKey = value == null ? null : MemberValues.ChangeType(value, refClass.KeyProperty.MemberType);
			ReflectionPropertyInfo pi = member as ReflectionPropertyInfo;
			XPDelayedProperty delayed = pi == null ? null : pi.GetDelayedStore(theObject);
			if(delayed != null) { delayed.SetPending(this, refClass, refKey); return; }
			member.SetValue(theObject, refKey == null ? null : GetObjectByKey(refClass, refKey, false, true));
		}

		public object GetObjectByKey(XPClassInfo classInfo, object id) { return GetObjectByKey(classInfo, id, false, false); }
		public object GetObjectByKey(XPClassInfo classInfo, object id, bool alwaysGetFromDb) { return GetObjectByKey(classInfo, id, alwaysGetFromDb, false); }
		public object GetObjectByKey(Type classType, object id) { return GetObjectByKey(GetClassInfo(classType), id, false, false); }
		public object GetObjectByKey(Type classType, object id, bool alwaysGetFromDb) { return GetObjectByKey(GetClassInfo(classType), id, alwaysGetFromDb, false); }
		object GetObjectByKey(XPClassInfo classInfo, object id, bool alwaysGetFromDb, bool selectDeleted) {
			if(id == null) return null;
			XPMemberInfo keyMember = classInfo.KeyProperty;
			id = MemberValues.ChangeType(id, keyMember.MemberType);
			lock(sync) {
				if(!alwaysGetFromDb) {
					object cached = Cache.GetLoadedObjectByKey(classInfo, id);
					if(cached != null && classInfo.IsAssignableTo(classInfo) && (selectDeleted || !IsObjectMarkedDeleted(cached)) && GetClassInfo(cached).IsAssignableTo(classInfo)) return cached;
				}
				CriteriaOperator criteria = new BinaryOperator(new OperandProperty(keyMember.Name), new OperandValue(id), BinaryOperatorType.Equal);
				CollectionCriteriaPatcher patcher = new CollectionCriteriaPatcher(selectDeleted, classInfo.IsTypedObject ? TypesManager : null);
				foreach(object o in GetObjects(classInfo, criteria, null, 1, patcher, alwaysGetFromDb)) return o;
				return null;
			}
		}
		public object FindObject(Type classType, CriteriaOperator criteria) { return FindObject(GetClassInfo(classType), criteria, false); }
		public object FindObject(Type classType, CriteriaOperator criteria, bool selectDeleted) { return FindObject(GetClassInfo(classType), criteria, selectDeleted); }
		public object FindObject(XPClassInfo classInfo, CriteriaOperator criteria) { return FindObject(classInfo, criteria, false); }
		public object FindObject(XPClassInfo classInfo, CriteriaOperator criteria, bool selectDeleted) {
			CollectionCriteriaPatcher patcher = new CollectionCriteriaPatcher(selectDeleted, classInfo.IsTypedObject ? TypesManager : null);
			foreach(object o in GetObjects(classInfo, criteria, null, 1, patcher, false)) return o;
			return null;
		}
		public void Reload(object theObject) {
			if(IsNewObject(theObject)) return;
			XPClassInfo ci = GetClassInfo(theObject);
			GetObjectByKey(ci, ci.GetId(theObject), true, true);
		}
		internal void RemoveFromCache(object theObject) {
			XPClassInfo ci = Dictionary.QueryClassInfo(theObject);
			if(ci != null && ci.KeyProperty != null) Cache.loadedObjects.Remove(ci, ci.GetId(theObject));
		}

		// ---- saving ----
		/// <summary>Writes every persistent member: an INSERT per table for a new object, else an UPDATE; then the object's association collections.</summary>
		public void Save(object theObject) {
			if(theObject == null) return;
			lock(sync) {
				if(saving.Contains(theObject)) return;
				ObjectState state = ObjectState.Get(theObject, true);
				if(state.Deleted && !IsNewObject(theObject)) return;
				saving.Add(theObject);
				Session previousWriter = writingSession;
				writingSession = this;
				try {
					XPClassInfo ci = GetClassInfo(theObject);
					IXPObject events = theObject as IXPObject;
					if(events != null) events.OnSaving();
					EnsureSchema(ci);
					foreach(XPMemberInfo m in ci.PersistentProperties) {
						if(m.ReferenceType == null || m is ServiceField) continue;
						ReflectionPropertyInfo pi = m as ReflectionPropertyInfo;
						XPDelayedProperty delayed = pi == null ? null : pi.GetDelayedStore(theObject);
						if(delayed != null && !delayed.IsLoaded) continue;
						object referenced = m.GetValue(theObject);
						// A new referenced object is written first; an aggregated part is saved with its owner.
						XPBaseObject part = referenced as XPBaseObject;
						if(referenced != null && (IsNewObject(referenced) || (m.IsAggregated && part != null && part.Session == this))) Save(referenced);
					}
					bool isNew = IsNewObject(theObject);
					BatchWideDataHolder batch = new BatchWideDataHolder(Dictionary);
					ArrayList statements = isNew
						? InsertQueryGenerator.GenerateInsert(Dictionary, batch, theObject, null)
						: UpdateQueryGenerator.GenerateUpdate(Dictionary, batch, theObject, null);
					ModificationResult result = Layer.ModifyData((ModificationStatement[])statements.ToArray(typeof(ModificationStatement)));
					if(isNew) {
						XPMemberInfo key = ci.KeyProperty;
						foreach(ModificationStatement st in statements) {
							InsertStatement insert = st as InsertStatement;
							if(insert != null && !ReferenceEquals(insert.IdentityParameter, null) && insert.IdentityParameter.Value != null)
								key.SetValue(theObject, MemberValues.ChangeType(insert.IdentityParameter.Value, key.MemberType));
						}
						state.Persisted = true;
						Cache.loadedObjects.Add(ci, theObject, ci.GetId(theObject));
					}
					if(state.Collections != null)
						foreach(XPCollection c in new List<XPCollection>(state.Collections.Values)) c.Helper.Save();
					if(events != null) events.OnSaved();
				} finally {
					writingSession = previousWriter;
					saving.Remove(theObject);
					if(saving.Count == 0) ClearCollectionChanges();
				}
			}
		}
		/// <summary>Once the outermost save is done, the collections it saved forget their pending adds and removes.</summary>
		void ClearCollectionChanges() {
			ArrayList saved = new ArrayList(Cache.collections);
			Cache.collections.Clear();
			foreach(XPCollectionHelper helper in saved) helper.ClearChangesCache();
		}
		public void Save(ICollection objects) { foreach(object o in new ArrayList(objects)) Save(o); }

		// ---- deleting ----
		/// <summary>
		/// Marks the object deleted (GCRecord) or removes its rows, after its links and aggregated
		/// parts. PurgeDeletedObjects removes marked rows for good.
		/// </summary>
		public void Delete(object theObject) {
			if(theObject == null) return;
			lock(sync) {
				ObjectState state = ObjectState.Get(theObject, true);
				if(state.Deleted) return;
				IXPObject events = theObject as IXPObject;
				if(IsNewObject(theObject)) {
					state.Deleted = true;
					return;
				}
				if(events != null) events.OnDeleting();
				XPClassInfo ci = GetClassInfo(theObject);
				foreach(XPMemberInfo m in ci.Members) {
					if(m.IsAssociationList) {
						if(!m.IsManyToMany && !m.IsAggregated) continue;
						XPBaseCollection collection = m.GetValue(theObject) as XPBaseCollection;
						if(collection == null) continue;
						collection.Load();
						if(m.IsManyToMany) {
							foreach(object link in new ArrayList(collection.Helper.IntObjList)) if(link != null) Delete(link);
						} else {
							foreach(object child in new ArrayList(collection)) Delete(child);
						}
					} else if(m.IsPersistent && m.IsAggregated && m.ReferenceType != null) {
						object part = m.GetValue(theObject);
						if(part != null && !IsNewObject(part)) Delete(part);
					}
				}
				BatchWideDataHolder batch = new BatchWideDataHolder(Dictionary);
				ArrayList statements;
				if(ci.IsGCRecordObject) {
					XPMemberInfo gc = ci.GetMember(GCRecordField.StaticName);
					state.GCRecord = new Random().Next(1, int.MaxValue);
					statements = UpdateQueryGenerator.GenerateUpdate(Dictionary, batch, theObject, new MemberInfoCollection(ci, gc));
				} else {
					statements = DeleteQueryGenerator.GenerateDelete(Dictionary, batch, theObject);
					RemoveFromCache(theObject);
				}
				Layer.ModifyData((ModificationStatement[])statements.ToArray(typeof(ModificationStatement)));
				state.Deleted = true;
				if(events != null) events.OnDeleted();
			}
		}
		public void Delete(ICollection objects) { foreach(object o in new ArrayList(objects)) Delete(o); }

		/// <summary>Removes the rows marked deleted that no live row refers to.</summary>
		public PurgeResult PurgeDeletedObjects() {
			lock(sync) { return new Purger(this).Purge(); }
		}

		/// <summary>Compares objects by reference, whatever their Equals says.</summary>
		sealed class ReferenceComparer : IEqualityComparer<object> {
			public static readonly ReferenceComparer Instance = new ReferenceComparer();
			public new bool Equals(object x, object y) { return ReferenceEquals(x, y); }
			public int GetHashCode(object obj) { return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj); }
		}
	}

	/// <summary>Runs statements against one store for one dictionary; creates tables on first use of a class.</summary>
	public class SimpleDataLayer : IDataLayer, IDataLayerForTests {
		readonly XPDictionary dictionary;
		readonly IDataStore store;
		readonly HashSet<string> ensured = new HashSet<string>();
		protected readonly object SyncRoot = new object();
		public SimpleDataLayer(IDataStore provider) : this(new ReflectionDictionary(), provider) { }
		public SimpleDataLayer(XPDictionary dictionary, IDataStore provider) { this.dictionary = dictionary; store = provider; }
		public XPDictionary Dictionary { get { return dictionary; } }
		IDataLayer IDataLayerProvider.DataLayer { get { return this; } }
		public IDataStore ConnectionProvider { get { return store; } }
		public AutoCreateOption AutoCreateOption { get { return store.AutoCreateOption; } }
		public event SchemaInitEventHandler SchemaInit;
		public IDbConnection Connection { get { SqliteConnectionProvider p = store as SqliteConnectionProvider; return p == null ? null : p.Connection; } }
		public IDbCommand CreateCommand() { IDbConnection c = Connection; return c == null ? null : c.CreateCommand(); }
		public virtual SelectedData SelectData(params SelectStatement[] selects) { lock(SyncRoot) return store.SelectData(selects); }
		public virtual ModificationResult ModifyData(params ModificationStatement[] dmlStatements) { lock(SyncRoot) return store.ModifyData(dmlStatements); }
		/// <summary>Creates or extends the tables of the classes, of the classes they refer to, and of their link tables.</summary>
		public virtual UpdateSchemaResult UpdateSchema(bool dontCreateIfFirstTableNotExist, params XPClassInfo[] types) {
			lock(SyncRoot) {
				List<XPClassInfo> all = new List<XPClassInfo>();
				HashSet<XPClassInfo> seen = new HashSet<XPClassInfo>();
				foreach(XPClassInfo ci in types) Collect(ci, all, seen);
				Collect(dictionary.GetClassInfo(typeof(XPObjectType)), all, seen);
				UpdateSchemaResult r = store.UpdateSchema(dontCreateIfFirstTableNotExist, SchemaBuilder.Build(all));
				foreach(XPClassInfo ci in all) ensured.Add(ci.FullName);
				if(SchemaInit != null) foreach(XPClassInfo ci in all) SchemaInit(this, new SchemaInitEventArgs(ci, null));
				return r;
			}
		}
		internal void EnsureSchema(XPClassInfo classInfo) {
			if(ensured.Contains(classInfo.FullName)) return;
			if(store.AutoCreateOption != AutoCreateOption.DatabaseAndSchema && store.AutoCreateOption != AutoCreateOption.SchemaOnly) { lock(SyncRoot) ensured.Add(classInfo.FullName); return; }
			UpdateSchema(false, classInfo);
		}
		static void Collect(XPClassInfo ci, List<XPClassInfo> all, HashSet<XPClassInfo> seen) {
			if(ci == null || !seen.Add(ci)) return;
			all.Add(ci);
			if(ci.BaseClass != null) Collect(ci.BaseClass, all, seen);
			foreach(XPMemberInfo m in ci.Members) {
				if(m.IsAssociationList) {
					try {
						Collect(m.CollectionElementType, all, seen);
						if(m.IsManyToMany) Collect(m.IntermediateClass, all, seen);
					} catch(AssociationElementTypeMissingException) { }
				} else if(m.IsPersistent && m.ReferenceType != null) Collect(m.ReferenceType, all, seen);
			}
		}
		/// <summary>
		/// In this stub ClearDatabase always throws NotSupportedException, whereas XPO's data
		/// layers empty the database through their provider.
		/// </summary>
		public void ClearDatabase() { throw new NotSupportedException(); }
		public void Dispose() { IDisposable d = store as IDisposable; if(d != null) d.Dispose(); }
	}
	/// <summary>A data layer shared by several threads: every call is serialized.</summary>
	public class ThreadSafeDataLayer : SimpleDataLayer {
		public ThreadSafeDataLayer(XPDictionary dictionary, IDataStore provider) : base(dictionary, provider) { }
		public ThreadSafeDataLayer(IDataStore provider) : base(provider) { }
	}

	/// <summary>Library defaults: the data layer and connection string sessions use when given none.</summary>
	public static class XpoDefault {
		static IDataLayer dataLayer;
		static string connectionString;
		public static IDataLayer DataLayer { get { return dataLayer; } set { dataLayer = value; } }
		public static string ConnectionString { get { return connectionString; } set { connectionString = value; } }
		public static Session Session { get { return Session.DefaultSession; } }
		/// <summary>Without a connection string the provider takes XpoDefault.ConnectionString, else the default session's, when it first opens.</summary>
		public static IDataStore GetConnectionProvider(AutoCreateOption autoCreateOption) { return new SqliteConnectionProvider(null, autoCreateOption); }
		public static IDataStore GetConnectionProvider(string connectionString, AutoCreateOption autoCreateOption) { return new SqliteConnectionProvider(connectionString, autoCreateOption); }
		public static IDataLayer GetDataLayer(string connectionString, AutoCreateOption autoCreateOption) { return new SimpleDataLayer(GetConnectionProvider(connectionString, autoCreateOption)); }
		public static IDataLayer GetDataLayer(string connectionString, XPDictionary dictionary, AutoCreateOption autoCreateOption) { return new SimpleDataLayer(dictionary, GetConnectionProvider(connectionString, autoCreateOption)); }
		internal static IDataLayer GetDataLayer(XPDictionary dictionary) {
			if(dataLayer != null) return dataLayer;
			return new SimpleDataLayer(dictionary, GetConnectionProvider(AutoCreateOption.DatabaseAndSchema));
		}
		internal static string ResolveConnectionString() {
			if(connectionString != null) return connectionString;
			Session s = Session.DefaultSession;
			if(s.ConnectionString != null) return s.ConnectionString;
			// With no connection string set anywhere, this stub falls back to a SQLite file in the
			// local application data folder, where XPO's default connection string names an Access
			// database.
			return "Data Source=" + System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DevExpress.Xpo.db");
		}
	}

	/// <summary>Tables, columns and indexes of a set of classes.</summary>
	public static class SchemaBuilder {
		public static DBTable[] Build(IEnumerable<XPClassInfo> classes) {
			List<DBTable> tables = new List<DBTable>();
			Dictionary<string, DBTable> byName = new Dictionary<string, DBTable>(StringComparer.OrdinalIgnoreCase);
			foreach(XPClassInfo ci in classes) {
				if(!ci.IsPersistent) continue;
				DBTable table;
				if(!byName.TryGetValue(ci.TableName, out table)) { table = new DBTable(ci.TableName); byName.Add(table.Name, table); tables.Add(table); }
				XPMemberInfo key = ci.KeyProperty;
				if(key == null) continue;
				DBColumn keyColumn = MakeColumn(key);
				keyColumn.IsKey = true;
				keyColumn.IsIdentity = key.IsIdentity && ReferenceEquals(ci.TableClass, ci.IdClass.TableClass);
				if(table.GetColumn(keyColumn.Name) == null) table.Columns.Insert(0, keyColumn);
				foreach(XPMemberInfo m in ci.PersistentProperties) {
					if(m.IsKey || !m.IsMappingClass(ci)) continue;
					table.AddColumn(MakeColumn(m));
					IndexedAttribute indexed = (IndexedAttribute)m.FindAttributeInfo(typeof(IndexedAttribute));
					if(indexed != null || m.ReferenceType != null) {
						string name = "i" + table.Name + "_" + m.MappingField;
						bool exists = false;
						foreach(DBIndex ix in table.Indexes) if(ix.Name == name) exists = true;
						if(!exists) table.Indexes.Add(new DBIndex(name, new string[] { m.MappingField }, indexed != null && indexed.Unique));
					}
				}
			}
			return tables.ToArray();
		}
		static DBColumn MakeColumn(XPMemberInfo m) {
			Type t = m.MemberType;
			if(m.ReferenceType != null) t = m.ReferenceType.KeyProperty.MemberType;
			if(m is ObjectTypeField) t = typeof(int);
			return new DBColumn(m.MappingField, m.IsKey, null, m.MappingFieldSize, DBColumn.GetColumnType(t));
		}
	}
}
