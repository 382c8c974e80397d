// Stand-in for XPO's XPCollection (a bindable list of persistent objects loaded through XPCollectionHelper in DevExpress.Xpo/src); own code written from the callers in DevExpress.Xpo/src and DigitalPro.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo {
	/// <summary>
	/// A lazily loaded list of persistent objects. It binds to grids, trees and reports through
	/// IBindingList and ITypedList (public fields and properties, plus the dotted paths named in
	/// DisplayableProperties).
	/// </summary>
	[ListBindable(BindableSupport.Yes)]
	public abstract class XPBaseCollection : Component, IList, IBindingList, ITypedList, ISupportInitialize, IObjectChange {
		Session session;
		XPClassInfo objectClassInfo;
		XPCollectionHelper helper;
		string displayableProperties;
		string loadedSorting;
		bool initializing;
		IEnumerable filterSource;
		protected XPBaseCollection() { GC.SuppressFinalize(this); }
		internal void Init(Session session, XPClassInfo classInfo, XPCollectionHelper helper) {
			this.session = session;
			this.objectClassInfo = classInfo;
			this.helper = helper;
			helper.Session = session;
			helper.ObjInfo = classInfo;
			if(helper.Sorting == null) helper.Sorting = new SortingCollection(this);
		}
		/// <summary>In-memory filter mode: the content is the source filtered by the criteria.</summary>
		internal void InitFilter(IEnumerable source) { filterSource = source; }
		[Browsable(false)]
		public Session Session {
			get { if(session == null) { session = Session.DefaultSession; if(helper != null) helper.Session = session; } return session; }
			set { session = value; if(helper != null) helper.Session = value; }
		}
		[Browsable(false)] public XPCollectionHelper Helper { get { return helper; } }
		public XPClassInfo GetObjectClassInfo() { return objectClassInfo; }
		protected void SetObjectClassInfo(XPClassInfo ci) { objectClassInfo = ci; helper.ObjInfo = ci; }
		public CriteriaOperator Criteria {
			get { return helper.Criteria; }
			set { helper.SetCriteria(value); Reset(); }
		}
		public SortingCollection Sorting {
			get { return helper.Sorting; }
			set { helper.Sorting = value ?? new SortingCollection(this); Reset(); }
		}
		public int TopReturnedObjects { get { return helper.TopReturnedObjects; } set { helper.TopReturnedObjects = value; Reset(); } }
		public bool SelectDeleted { get { return helper.SelectDeleted; } set { helper.SelectDeleted = value; Reset(); } }
		public string DisplayableProperties { get { return displayableProperties; } set { displayableProperties = value; } }
		CollectionBindingBehavior bindingBehavior = CollectionBindingBehavior.AllowNew | CollectionBindingBehavior.AllowRemove;
		/// <summary>Whether bound controls may add and remove objects.</summary>
		public CollectionBindingBehavior BindingBehavior { get { return bindingBehavior; } set { bindingBehavior = value; } }
		[Browsable(false)] public bool IsLoaded { get { return helper.Loaded; } }

		string SortingText() {
			if(helper.Sorting == null) return string.Empty;
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			foreach(SortProperty p in helper.Sorting) sb.Append(p.PropertyName).Append(p.Direction).Append(';');
			return sb.ToString();
		}
		/// <summary>Loads on first use, and again when Sorting was changed after loading.</summary>
		void EnsureLoaded() {
			if(initializing || objectClassInfo == null) return;
			if(helper.Loaded && loadedSorting != SortingText()) helper.Clear();
			if(helper.Loaded) return;
			if(helper.Session == null) helper.Session = Session;
			lock(helper) {
				if(helper.Loaded) return;
				loadedSorting = SortingText();
				if(filterSource != null) {
					ExpressionEvaluator evaluator = new ExpressionEvaluator(objectClassInfo.GetEvaluatorContextDescriptor(), helper.Criteria);
					foreach(object o in filterSource) if(evaluator.Fit(o)) helper.InternalAddObject(o);
					helper.Loaded = true;
				} else {
					helper.Load(true);
				}
			}
		}
		void Reset() {
			if(helper.Loaded) { helper.Clear(); OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1)); }
		}
		public void Load() { EnsureLoaded(); }
		public virtual void Reload() {
			helper.Reload();
			helper.Clear();
			EnsureLoaded();
			OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
		}
		public int Count { get { EnsureLoaded(); return helper.ObjList.Count; } }
		public object this[int index] { get { EnsureLoaded(); return helper.ObjList[index]; } set { throw new NotSupportedException(); } }
		public object Object(int index) { return this[index]; }
		public object BaseIndexer(int index) { return this[index]; }
		/// <summary>Adds an object once; an object already in the list keeps its place.</summary>
		public int Add(object newObject) {
			EnsureLoaded();
			int index = helper.ObjList.IndexOf(newObject);
			if(index >= 0) return index;
			index = helper.Add(newObject);
			index = helper.ObjList.IndexOf(newObject);
			OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, index));
			return index;
		}
		public void Remove(object theObject) {
			EnsureLoaded();
			int index = helper.ObjList.IndexOf(theObject);
			if(index < 0) return;
			helper.Remove(theObject);
			OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
		}
		/// <summary>Adds to the loaded list only (the other side of an association keeps it in step).</summary>
		public int BaseAdd(object newObject) {
			if(!helper.Loaded) {
				XPRefCollectionHelper rh = helper as XPRefCollectionHelper;
				if(rh == null || !session.IsNewObject(rh.OwnerObject)) return -1;
				EnsureLoaded();
			}
			int index = helper.ObjList.IndexOf(newObject);
			if(index >= 0) return index;
			index = helper.ObjList.Add(newObject);
			OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, index));
			return index;
		}
		public void BaseRemove(object theObject) {
			if(!helper.Loaded) return;
			int index = helper.ObjList.IndexOf(theObject);
			if(index < 0) return;
			helper.ObjList.RemoveAt(index);
			OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
		}
		public bool Contains(object value) { EnsureLoaded(); return helper.ObjList.IndexOf(value) >= 0; }
		public int IndexOf(object value) { EnsureLoaded(); return helper.ObjList.IndexOf(value); }
		public IEnumerator GetEnumerator() { EnsureLoaded(); return new ArrayList(helper.ObjList).GetEnumerator(); }
		public void CopyTo(Array array, int index) { EnsureLoaded(); helper.ObjList.CopyTo(array, index); }

		void IList.Clear() { EnsureLoaded(); foreach(object o in new ArrayList(helper.ObjList)) Remove(o); }
		void IList.Insert(int index, object value) { Add(value); }
		void IList.RemoveAt(int index) { Remove(this[index]); }
		bool IList.IsFixedSize { get { return false; } }
		bool IList.IsReadOnly { get { return false; } }
		bool ICollection.IsSynchronized { get { return false; } }
		object ICollection.SyncRoot { get { return this; } }

		// IBindingList
		ListChangedEventHandler listChanged;
		public event ListChangedEventHandler ListChanged { add { listChanged += value; } remove { listChanged -= value; } }
		protected virtual void OnListChanged(ListChangedEventArgs e) { ListChangedEventHandler h = listChanged; if(h != null) h(this, e); }
		object IBindingList.AddNew() {
			object o = objectClassInfo.CreateObject(Session);
			Add(o);
			return o;
		}
		bool IBindingList.AllowNew { get { return (bindingBehavior & CollectionBindingBehavior.AllowNew) != 0; } }
		bool IBindingList.AllowEdit { get { return true; } }
		bool IBindingList.AllowRemove { get { return (bindingBehavior & CollectionBindingBehavior.AllowRemove) != 0; } }
		bool IBindingList.SupportsChangeNotification { get { return true; } }
		bool IBindingList.SupportsSearching { get { return false; } }
		/// <summary>
		/// Sorting by a bound control is never offered in this stub, unlike XPO, where
		/// XPBaseCollection reports sorting support and applies the requested column and direction
		/// to its Sorting; ordering here comes only from the Sorting property.
		/// </summary>
		bool IBindingList.SupportsSorting { get { return false; } }
		bool IBindingList.IsSorted { get { return false; } }
		PropertyDescriptor IBindingList.SortProperty { get { return null; } }
		ListSortDirection IBindingList.SortDirection { get { return ListSortDirection.Ascending; } }
		void IBindingList.AddIndex(PropertyDescriptor property) { }
		/// <summary>
		/// This stub always throws here, unlike XPO, where XPBaseCollection sorts the collection by
		/// the given property descriptor and direction.
		/// </summary>
		void IBindingList.ApplySort(PropertyDescriptor property, ListSortDirection direction) { throw new NotSupportedException(); }
		int IBindingList.Find(PropertyDescriptor property, object key) {
			EnsureLoaded();
			for(int i = 0; i < helper.ObjList.Count; i++) if(Equals(property.GetValue(helper.ObjList[i]), key)) return i;
			return -1;
		}
		void IBindingList.RemoveIndex(PropertyDescriptor property) { }
		void IBindingList.RemoveSort() { }

		// ITypedList
		public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors) {
			if(listAccessors != null && listAccessors.Length > 0) {
				XPMemberPropertyDescriptor last = listAccessors[listAccessors.Length - 1] as XPMemberPropertyDescriptor;
				if(last != null && last.Member.IsAssociationList) return XPMemberDescriptors.ForClass(last.Member.CollectionElementType, null);
				return TypeDescriptor.GetProperties(listAccessors[listAccessors.Length - 1].PropertyType);
			}
			if(objectClassInfo == null) return new PropertyDescriptorCollection(null);
			return XPMemberDescriptors.ForClass(objectClassInfo, displayableProperties);
		}
		public string GetListName(PropertyDescriptor[] listAccessors) { return objectClassInfo == null ? string.Empty : objectClassInfo.Name; }

		void ISupportInitialize.BeginInit() { initializing = true; }
		void ISupportInitialize.EndInit() { initializing = false; }

		void IObjectChange.OnObjectChanged(object sender, ObjectChangeEventArgs args) {
			int index = helper.ObjList.IndexOf(sender);
			if(index >= 0) OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, index));
		}
	}

	public class XPCollection : XPBaseCollection {
		Type objectType;
		public XPCollection() { Init(null, null, new XPCollectionHelper(this)); }
		public XPCollection(IContainer container) : this() { if(container != null) container.Add(this); }
		public XPCollection(Type objType) : this(null, objType, null) { }
		public XPCollection(Type objType, CriteriaOperator criteria, params SortProperty[] sortProperties) : this(null, objType, criteria, sortProperties) { }
		public XPCollection(Session session, Type objType) : this(session, objType, null) { }
		public XPCollection(Session session, Type objType, CriteriaOperator criteria, params SortProperty[] sortProperties) {
			Session s = session ?? Session.DefaultSession;
			XPCollectionHelper helper = new XPCollectionHelper(this);
			helper.SetCriteria(criteria);
			if(sortProperties != null) {
				helper.Sorting = new SortingCollection(this);
				foreach(SortProperty p in sortProperties) if(p != null) helper.Sorting.Add(p);
			}
			objectType = objType;
			Init(s, s.GetClassInfo(objType), helper);
		}
		public XPCollection(Session session, XPClassInfo classInfo, CriteriaOperator criteria, params SortProperty[] sortProperties) {
			XPCollectionHelper helper = new XPCollectionHelper(this);
			helper.SetCriteria(criteria);
			if(sortProperties != null) {
				helper.Sorting = new SortingCollection(this);
				foreach(SortProperty p in sortProperties) if(p != null) helper.Sorting.Add(p);
			}
			objectType = classInfo.ClassType;
			Init(session ?? Session.DefaultSession, classInfo, helper);
		}
		public XPCollection(Session session, XPClassInfo classInfo, bool loadingEnabled) : this(session, classInfo, (CriteriaOperator)null) {
			if(!loadingEnabled) Helper.Loaded = true;
		}
		/// <summary>The objects of another collection that fit the criteria, evaluated in memory.</summary>
		public XPCollection(XPBaseCollection originalCollection, CriteriaOperator filter) : this(originalCollection.Session, originalCollection, filter) { }
		public XPCollection(Session session, XPBaseCollection originalCollection, CriteriaOperator filter) : this(session ?? originalCollection.Session, originalCollection.GetObjectClassInfo(), filter) {
			Helper.HintCollection = originalCollection;
			// Filtered in memory from the original alone, also once a sorting is set (a hint would then give way to a query).
			InitFilter(originalCollection);
		}
		/// <summary>The objects of hint that fit the filter (no query is run).</summary>
		public XPCollection(Session session, XPClassInfo classInfo, IEnumerable hint, CriteriaOperator filter) : this(session, classInfo, filter) {
			InitFilter(hint);
		}
		/// <summary>The association collection of owner's member.</summary>
		internal XPCollection(Session session, object owner, XPMemberInfo member) {
			XPCollectionHelper helper = member.IsManyToMany
				? (XPCollectionHelper)new XPRefCollectionHelperManyToMany(this, owner, member)
				: new XPRefCollectionHelperOneToMany(this, owner, member);
			XPClassInfo element = member.CollectionElementType;
			objectType = element.ClassType;
			Init(session, element, helper);
		}
		public Type ObjectType {
			get { return objectType; }
			set { objectType = value; SetObjectClassInfo(value == null ? null : Session.GetClassInfo(value)); }
		}
		public object Lookup(object key) {
			foreach(object o in this) if(Equals(GetObjectClassInfo().GetId(o), key)) return o;
			return null;
		}
	}

	/// <summary>Property descriptors over XPO members, for binding.</summary>
	public static class XPMemberDescriptors {
		public static PropertyDescriptorCollection ForClass(XPClassInfo classInfo, string displayableProperties) {
			List<PropertyDescriptor> list = new List<PropertyDescriptor>();
			Dictionary<string, bool> seen = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);
			foreach(XPMemberInfo m in classInfo.Members) {
				if(!m.IsPublic || m.IsAssociationList || seen.ContainsKey(m.Name)) continue;
				seen[m.Name] = true;
				list.Add(new XPMemberPropertyDescriptor(m));
			}
			if(classInfo.ClassType != null) {
				foreach(PropertyDescriptor pd in TypeDescriptor.GetProperties(classInfo.ClassType, new Attribute[] { BrowsableAttribute.Yes })) {
					if(seen.ContainsKey(pd.Name) || XPBaseObject.IsOwnProperty(pd) || typeof(XPBaseCollection).IsAssignableFrom(pd.PropertyType)) continue;
					seen[pd.Name] = true;
					list.Add(pd);
				}
			}
			if(!string.IsNullOrEmpty(displayableProperties)) {
				foreach(string path in displayableProperties.Split(';')) {
					string p = path.Trim();
					if(p.Length == 0 || seen.ContainsKey(p) || p.IndexOf('.') < 0) continue;
					MemberInfoCollection members;
					try { members = new MemberInfoCollection(classInfo, p); } catch(Exception) { continue; }
					seen[p] = true;
					list.Add(new XPPathPropertyDescriptor(p, members));
				}
			}
			return new PropertyDescriptorCollection(list.ToArray());
		}
	}
	public class XPMemberPropertyDescriptor : PropertyDescriptor {
		readonly XPMemberInfo member;
		public XPMemberPropertyDescriptor(XPMemberInfo member) : base(member.Name, null) { this.member = member; }
		public XPMemberInfo Member { get { return member; } }
		public override Type ComponentType { get { return member.Owner.ClassType ?? typeof(object); } }
		public override Type PropertyType { get { return member.MemberType; } }
		public override bool IsReadOnly { get { return member.IsReadOnly || member.IsAssociationList; } }
		public override object GetValue(object component) { return component == null ? null : member.GetValue(component); }
		public override void SetValue(object component, object value) {
			object old = member.GetValue(component);
			member.SetValue(component, value);
			IXPChangeableObject changeable = component as IXPChangeableObject;
			if(changeable != null) changeable.FireChangedByXPPropertyDescriptor(member.Name);
			OnValueChanged(component, EventArgs.Empty);
		}
		public override bool CanResetValue(object component) { return false; }
		public override void ResetValue(object component) { }
		public override bool ShouldSerializeValue(object component) { return false; }
	}
	/// <summary>A dotted path such as IPTC.Caption; a missing step reads as null.</summary>
	public class XPPathPropertyDescriptor : PropertyDescriptor {
		readonly MemberInfoCollection path;
		public XPPathPropertyDescriptor(string name, MemberInfoCollection path) : base(name, null) { this.path = path; }
		public override Type ComponentType { get { return path.ClassInfo.ClassType ?? typeof(object); } }
		public override Type PropertyType { get { return path[path.Count - 1].MemberType; } }
		public override bool IsReadOnly { get { return false; } }
		object Owner(object component) {
			object current = component;
			for(int i = 0; i < path.Count - 1 && current != null; i++) current = path[i].GetValue(current);
			return current;
		}
		public override object GetValue(object component) {
			object owner = Owner(component);
			return owner == null ? null : path[path.Count - 1].GetValue(owner);
		}
		public override void SetValue(object component, object value) {
			object owner = Owner(component);
			if(owner != null) path[path.Count - 1].SetValue(owner, value);
			OnValueChanged(component, EventArgs.Empty);
		}
		public override bool CanResetValue(object component) { return false; }
		public override void ResetValue(object component) { }
		public override bool ShouldSerializeValue(object component) { return false; }
	}
}
