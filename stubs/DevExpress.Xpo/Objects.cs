// Stand-in for XPO's persistent base classes (XPBaseObject, XPCustomObject, XPObject, XPDelayedProperty, XPObjectType) and their helpers; own code written from the callers in DevExpress.Xpo/src and DigitalPro.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo {
	public class ObjectChangeEventArgs : EventArgs {
		public readonly ObjectChangeReason Reason;
		public readonly string PropertyName;
		public readonly object Object;
		public readonly object OldValue;
		public readonly object NewValue;
		public ObjectChangeEventArgs(object theObject, ObjectChangeReason reason, string propertyName, object oldValue, object newValue) {
			Object = theObject; Reason = reason; PropertyName = propertyName; OldValue = oldValue; NewValue = newValue;
		}
		public ObjectChangeEventArgs(ObjectChangeReason reason) : this(null, reason, null, null, null) { }
	}

	/// <summary>
	/// Base of the program's persistent classes. The ORM state of an object (saved, deleted, its
	/// collections) is kept by the ORM beside the object, so a MemberwiseClone starts out new.
	/// </summary>
	[NonPersistent]
	public class XPBaseObject : IXPObject, IXPSimpleObject, IXPChangeableObject, IXPDisposableObject, IXPCustomPropertyStore, ICustomTypeDescriptor {
		[ThreadStatic] static int loadingDepth;
		Session session;
		Dictionary<XPMemberInfo, object> customValues;
		public XPBaseObject() : this(Session.DefaultSession) { }
		public XPBaseObject(Session session) {
			this.session = session ?? Session.DefaultSession;
			if(loadingDepth == 0) AfterConstruction();
		}
		internal static void BeginLoadingConstruction() { loadingDepth++; }
		internal static void EndLoadingConstruction() { loadingDepth--; }
		internal virtual XPClassInfo FixedClassInfo { get { return null; } }
		[Browsable(false)] public Session Session { get { return session; } }
		[Browsable(false)] public XPClassInfo ClassInfo { get { return FixedClassInfo ?? session.GetClassInfo(this); } }
		[Browsable(false)] public bool IsLoading { get { ObjectState s = ObjectState.Get(this, false); return s != null && s.IsLoading; } }
		[Browsable(false)] public bool IsDeleted { get { ObjectState s = ObjectState.Get(this, false); return s != null && s.Deleted; } }
		public event ObjectChangeEventHandler Changed;

		/// <summary>Runs for new objects only, from the base constructor.</summary>
		public virtual void AfterConstruction() { }
		protected virtual void OnLoading() { }
		protected virtual void OnLoaded() { }
		protected virtual void AfterLoad() { }
		protected virtual void OnSaving() { }
		protected virtual void OnSaved() { }
		protected virtual void OnDeleting() { }
		protected virtual void OnDeleted() { }
		void IXPObject.OnLoading() { OnLoading(); }
		void IXPObject.OnLoaded() { OnLoaded(); AfterLoad(); }
		void IXPObject.OnSaving() { OnSaving(); }
		void IXPObject.OnSaved() { OnSaved(); }
		void IXPObject.OnDeleting() { OnDeleting(); }
		void IXPObject.OnDeleted() { OnDeleted(); }

		protected void OnChanged() { OnChanged(null, null, null); }
		protected virtual void OnChanged(string propertyName, object oldValue, object newValue) {
			ObjectChangeEventHandler h = Changed;
			if(h != null) h(this, new ObjectChangeEventArgs(this, ObjectChangeReason.PropertyChanged, propertyName, oldValue, newValue));
		}
		public object GetMemberValue(string propertyName) { return ClassInfo.GetMember(propertyName).GetValue(this); }
		public void SetMemberValue(string propertyName, object newValue) {
			XPMemberInfo m = ClassInfo.GetMember(propertyName);
			object old = m.GetValue(this);
			m.SetValue(this, newValue);
			OnChanged(propertyName, old, newValue);
		}
		/// <summary>The association collection of the named member, made once per object.</summary>
		protected XPCollection GetCollection(string propertyName) {
			ObjectState state = ObjectState.Get(this, true);
			lock(state) {
				if(state.Collections == null) state.Collections = new Dictionary<string, XPCollection>();
				XPCollection c;
				if(!state.Collections.TryGetValue(propertyName, out c)) {
					c = new XPCollection(session, this, ClassInfo.GetMember(propertyName));
					state.Collections.Add(propertyName, c);
				}
				return c;
			}
		}
		/// <summary>
		/// Drops process-wide caches of object data. This library keeps none: loaded objects live in
		/// each session's identity map and values are read from the store on every load.
		/// </summary>
		public static void ClearMemoryCache() { }
		public virtual void Save() { session.Save(this); }
		public void Delete() { session.Delete(this); }
		public void Reload() { session.Reload(this); }
		bool disposed;
		public bool IsDisposed { get { return disposed; } }
		public void Dispose() { Dispose(true); }
		protected virtual void Dispose(bool disposing) { disposed = true; session.RemoveFromCache(this); }

		void IXPChangeableObject.FireChangedByCustomPropertyStore(XPMemberInfo member, object oldValue, object newValue) { OnChanged(member.Name, oldValue, newValue); }
		void IXPChangeableObject.FireChangedByXPPropertyDescriptor(string memberName) { OnChanged(memberName, null, null); }
		void IXPChangeableObject.BeforeChangeByXPPropertyDescriptor() { }
		object IXPCustomPropertyStore.GetCustomPropertyValue(XPMemberInfo property) {
			object v = null;
			if(customValues != null) customValues.TryGetValue(property, out v);
			return v;
		}
		void IXPCustomPropertyStore.SetCustomPropertyValue(XPMemberInfo property, object theValue) {
			if(customValues == null) customValues = new Dictionary<XPMemberInfo, object>();
			object old = ((IXPCustomPropertyStore)this).GetCustomPropertyValue(property);
			customValues[property] = theValue;
			if(!CanSkipAssignement(old, theValue)) OnChanged(property.Name, old, theValue);
		}

		public static void AddChangedEventHandler(object persistentObject, ObjectChangeEventHandler handler) {
			IXPChangeableObject o = persistentObject as IXPChangeableObject;
			if(o != null) o.Changed += handler;
		}
		public static void RemoveChangedEventHandler(object persistentObject, ObjectChangeEventHandler handler) {
			IXPChangeableObject o = persistentObject as IXPChangeableObject;
			if(o != null) o.Changed -= handler;
		}
		/// <summary>True when the new value equals the old one, so no change needs to be announced.</summary>
		public static bool CanSkipAssignement(object oldValue, object newValue) {
			if(ReferenceEquals(oldValue, newValue)) return true;
			if(oldValue is ValueType || oldValue is string) return Equals(oldValue, newValue);
			return false;
		}
		public static IXPCustomPropertyStore GetCustomPropertyStore(object theObject) {
			IXPCustomPropertyStore store = theObject as IXPCustomPropertyStore;
			if(store != null) return store;
			ObjectState state = ObjectState.Get(theObject, true);
			lock(state) {
				if(state.Record == null) state.Record = new NakedObjectRecord(theObject);
				return (IXPCustomPropertyStore)state.Record;
			}
		}

		// Single objects bind by member name (fields included), through these descriptors.
		AttributeCollection ICustomTypeDescriptor.GetAttributes() { return TypeDescriptor.GetAttributes(this, true); }
		string ICustomTypeDescriptor.GetClassName() { return TypeDescriptor.GetClassName(this, true); }
		string ICustomTypeDescriptor.GetComponentName() { return TypeDescriptor.GetComponentName(this, true); }
		TypeConverter ICustomTypeDescriptor.GetConverter() { return TypeDescriptor.GetConverter(this, true); }
		EventDescriptor ICustomTypeDescriptor.GetDefaultEvent() { return TypeDescriptor.GetDefaultEvent(this, true); }
		PropertyDescriptor ICustomTypeDescriptor.GetDefaultProperty() { return null; }
		object ICustomTypeDescriptor.GetEditor(Type editorBaseType) { return TypeDescriptor.GetEditor(this, editorBaseType, true); }
		EventDescriptorCollection ICustomTypeDescriptor.GetEvents() { return TypeDescriptor.GetEvents(this, true); }
		EventDescriptorCollection ICustomTypeDescriptor.GetEvents(Attribute[] attributes) { return TypeDescriptor.GetEvents(this, attributes, true); }
		PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties() { return XPMemberDescriptors.ForClass(ClassInfo, null); }
		PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties(Attribute[] attributes) { return XPMemberDescriptors.ForClass(ClassInfo, null); }
		internal static bool IsOwnProperty(PropertyDescriptor pd) { return pd.ComponentType == typeof(XPBaseObject) || pd.ComponentType == typeof(object); }
		object ICustomTypeDescriptor.GetPropertyOwner(PropertyDescriptor pd) { return this; }
	}

	[NonPersistent]
	public class XPCustomObject : XPBaseObject {
		public XPCustomObject() : base() { }
		public XPCustomObject(Session session) : base(session) { }
	}

	/// <summary>Adds an automatic integer key, Oid.</summary>
	[NonPersistent]
	public class XPObject : XPCustomObject {
		int oid = -1;
		public XPObject() : base() { }
		public XPObject(Session session) : base(session) { }
		[Key(true)]
		public int Oid { get { return oid; } set { oid = value; } }
	}

	/// <summary>A reference read on first use; the ORM fills in where to read it from.</summary>
	public sealed class XPDelayedProperty {
		object value;
		bool loaded = true;
		Session session;
		XPClassInfo classInfo;
		object key;
		public XPDelayedProperty() { }
		public object Value {
			get {
				if(!loaded) {
					lock(this) {
						if(!loaded) {
							value = session.GetObjectByKey(classInfo, key);
							loaded = true;
						}
					}
				}
				return value;
			}
			set { this.value = value; loaded = true; }
		}
		public bool IsLoaded { get { return loaded; } }
		internal void SetPending(Session session, XPClassInfo classInfo, object key) {
			this.session = session; this.classInfo = classInfo; this.key = key;
			value = null;
			loaded = key == null;
		}
	}

	/// <summary>The stored record of a persistent class (table XPObjectType), referenced by each row's ObjectType.</summary>
	[Persistent("XPObjectType")]
	public sealed class XPObjectType : XPBaseObject {
		[Key(true)] public int Oid = -1;
		[Size(254), Indexed(Unique = true)] public string TypeName;
		[Size(254)] public string AssemblyName;
		public XPObjectType(Session session) : base(session) { }
		public XPObjectType(Session session, string assemblyName, string typeName) : base(session) { AssemblyName = assemblyName; TypeName = typeName; }
		[NonPersistent, Browsable(false)]
		public XPClassInfo TypeClassInfo { get { return Session.Dictionary.QueryClassInfo(AssemblyName, TypeName); } }
		[NonPersistent, Browsable(false)]
		public bool IsValidType { get { return TypeClassInfo != null; } }
		public override string ToString() { return TypeName; }
	}

	/// <summary>A row of a many-to-many link table.</summary>
	public sealed class IntermediateObject : XPBaseObject {
		readonly XPClassInfo classInfo;
		internal int Oid = -1;
		public IntermediateObject(Session session, XPClassInfo classInfo) : base(session) { this.classInfo = classInfo; }
		internal override XPClassInfo FixedClassInfo { get { return classInfo; } }
	}

	/// <summary>An object of a class defined at run time; values live in its property store.</summary>
	public class XPDataObject : XPBaseObject {
		readonly XPClassInfo classInfo;
		public XPDataObject(Session session, XPClassInfo classInfo) : base(session) { this.classInfo = classInfo; }
		internal override XPClassInfo FixedClassInfo { get { return classInfo; } }
	}

	public class XPView {
		public void ClearProps() { }
	}
	public class ViewRecord {
		public int Index;
	}
	/// <summary>Shows a view column's parts in a property grid.</summary>
	public class ViewPropertyConverter : ExpandableObjectConverter { }

	/// <summary>A session nested in another; objects map back to the parent session by key.</summary>
	public class NestedUnitOfWork : Session {
		readonly Session parent;
		public NestedUnitOfWork(Session parent) : base(parent.DataLayer) { this.parent = parent; }
		public Session Parent { get { return parent; } }
		public object GetParentObject(object obj) {
			if(obj == null) return null;
			XPClassInfo ci = GetClassInfo(obj);
			return parent.GetObjectByKey(parent.GetClassInfo(ci.AssemblyName, ci.FullName), GetKeyValue(obj));
		}
	}

	internal static class Res {
		/// <summary>
		/// Unlike XPO's own resource class, which looks up localized message text by this name,
		/// this stub gives back the name itself, then ": " and the arguments joined by ", ". For
		/// example, GetString("A", 1, "b") gives "A: 1, b", and with no arguments or a null array
		/// it gives just "A".
		/// </summary>
		public static string GetString(string name, params object[] args) {
			if(args == null || args.Length == 0) return name;
			string[] parts = new string[args.Length];
			for(int i = 0; i < args.Length; i++) parts[i] = Convert.ToString(args[i]);
			return name + ": " + string.Join(", ", parts);
		}
	}

	/// <summary>The ORM's per-object state, kept beside the object (not in its fields).</summary>
	internal sealed class ObjectState {
		static readonly ConditionalWeakTable<object, ObjectState> states = new ConditionalWeakTable<object, ObjectState>();
		public bool Persisted;
		public bool Deleted;
		public bool IsLoading;
		public object GCRecord;
		public Dictionary<string, XPCollection> Collections;
		public ObjectRecord Record;
		public ObjectChangeEventHandler ChangeHandlers;
		public static ObjectState Get(object theObject, bool create) {
			ObjectState s;
			if(states.TryGetValue(theObject, out s)) return s;
			if(!create) return null;
			return states.GetValue(theObject, delegate(object o) { return new ObjectState(); });
		}
	}
}

namespace DevExpress.Xpo.Helpers {
	/// <summary>Change notification record of one object; handlers are held weakly through it.</summary>
	public class ObjectRecord {
		readonly WeakReference target;
		public ObjectRecord(object theObject) { target = new WeakReference(theObject); }
		public object Object { get { return target.Target; } }
		protected virtual void Dispose() { }
		public static ObjectRecord GetObjectRecord(object theObject) {
			ObjectState state = ObjectState.Get(theObject, true);
			lock(state) {
				if(state.Record == null) state.Record = new NakedObjectRecord(theObject);
				return state.Record;
			}
		}
		void Forward(object sender, ObjectChangeEventArgs e) {
			IObjectChange change = Object as IObjectChange;
			if(change != null) change.OnObjectChanged(sender, e);
		}
		public static void AddChangeHandler(object theObject, ObjectRecord record) {
			XPBaseObject.AddChangedEventHandler(theObject, new ObjectChangeEventHandler(record.Forward));
		}
		public static void RemoveChangeHandler(object theObject, ObjectRecord record) {
			XPBaseObject.RemoveChangedEventHandler(theObject, new ObjectChangeEventHandler(record.Forward));
		}
	}

	/// <summary>Identity map of a session: one object per (id class, key); text keys ignore case.</summary>
	public abstract class ObjectCache {
		readonly XPDictionary dictionary;
		protected readonly Dictionary<string, object> items = new Dictionary<string, object>();
		protected ObjectCache(XPDictionary dictionary) { this.dictionary = dictionary; }
		internal static string MakeKey(XPClassInfo ci, object key) {
			string k;
			if(key == null) k = string.Empty;
			else if(key is string) k = ((string)key).ToUpperInvariant();
			else if(key is int || key is long || key is short || key is byte || key is uint || key is ushort || key is sbyte || key is Enum) k = Convert.ToInt64(key, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture);
			else k = Convert.ToString(key, System.Globalization.CultureInfo.InvariantCulture);
			return ci.IdClass.FullName + "|" + k;
		}
		protected abstract object Wrap(object theObject);
		protected abstract object Unwrap(object stored);
		public void Add(object theObject, object key) {
			lock(items) items[MakeKey(dictionary.GetClassInfo(theObject), key)] = Wrap(theObject);
		}
		internal void Add(XPClassInfo ci, object theObject, object key) {
			lock(items) items[MakeKey(ci, key)] = Wrap(theObject);
		}
		public object Get(XPClassInfo ci, object key) {
			lock(items) {
				object stored;
				return items.TryGetValue(MakeKey(ci, key), out stored) ? Unwrap(stored) : null;
			}
		}
		internal void Remove(XPClassInfo ci, object key) { lock(items) items.Remove(MakeKey(ci, key)); }
		public void Clear() { lock(items) items.Clear(); }
		public virtual void Compact() { }
	}
	public sealed class StrongObjectCache : ObjectCache {
		public StrongObjectCache(XPDictionary dictionary) : base(dictionary) { }
		protected override object Wrap(object theObject) { return theObject; }
		protected override object Unwrap(object stored) { return stored; }
	}
	public sealed class WeakObjectCache : ObjectCache {
		public WeakObjectCache(XPDictionary dictionary) : base(dictionary) { }
		protected override object Wrap(object theObject) { return new WeakReference(theObject); }
		protected override object Unwrap(object stored) { return ((WeakReference)stored).Target; }
		public override void Compact() {
			lock(items) {
				List<string> dead = new List<string>();
				foreach(KeyValuePair<string, object> kv in items) if(!((WeakReference)kv.Value).IsAlive) dead.Add(kv.Key);
				foreach(string k in dead) items.Remove(k);
			}
		}
	}
}

namespace DevExpress.Utils.About {
	public enum ProductKind { XPO }
	public abstract class DXLicenseProvider {
		protected abstract ProductKind Kind { get; }
	}
}
