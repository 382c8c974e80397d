/*
 * Backs a persistent collection, holding its objects in an ObjectList. It attaches a change
 * handler to each object added and detaches it on removal or Clear. Load fetches the content once
 * and marks the helper loaded. It either filters a hint collection or queries the Session with the
 * criteria, sorting and top count. XPRefCollectionHelper fixes the criteria and skips the query
 * while the owner object is still new.
 */
using System;
using System.Collections;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Generators;
namespace DevExpress.Xpo.Helpers {
    public class XPCollectionHelper {
        abstract class ChangeSubsriber {
            public abstract void Add(object obj);
            public abstract void Remove(object obj);
        }
        /// <summary>
        /// Registers the object record of the change target; chosen when the session cache behavior
        /// is Weak.
        /// </summary>
        class WeakChangeSubsriber: ChangeSubsriber {
            ObjectRecord eventHandler;
            public WeakChangeSubsriber(IObjectChange change) {
                this.eventHandler = ObjectRecord.GetObjectRecord(change);
            }
            public override void Add(object obj) {
                ObjectRecord.AddChangeHandler(obj, eventHandler);
            }
            public override void Remove(object obj) {
                ObjectRecord.RemoveChangeHandler(obj, eventHandler);
            }
        }
        /// <summary>
        /// Attaches a delegate to the target's OnObjectChanged through XPBaseObject; chosen for any
        /// other cache behavior.
        /// </summary>
        class StrongChangeSubsriber: ChangeSubsriber {
            ObjectChangeEventHandler eventHandler;
            public StrongChangeSubsriber(IObjectChange change) {
                this.eventHandler = new ObjectChangeEventHandler(change.OnObjectChanged);
            }
            public override void Add(object obj) {
                XPBaseObject.AddChangedEventHandler(obj, eventHandler);
            }
            public override void Remove(object obj) {
                XPBaseObject.RemoveChangedEventHandler(obj, eventHandler);
            }
        }
        /// <summary>
        /// Holds the IObjectChange given to the constructor until first use, then the subscriber
        /// built from it.
        /// </summary>
        private object eventHandler;
        private ChangeSubsriber EventHandler {
            get {
                // On first access the target is replaced by a subscriber chosen from the current
                // cache behavior, and that subscriber is reused afterwards. Session must therefore
                // be set before the first Add, Remove or Clear, and later cache behavior changes
                // are ignored.
                IObjectChange change = eventHandler as IObjectChange;
                if(change != null) {
                    if(Session.GetCacheBehavior() == CacheBehavior.Weak) {
                        eventHandler = new WeakChangeSubsriber(change);
                    } else {
                        eventHandler = new StrongChangeSubsriber(change);
                    }
                }
                return (ChangeSubsriber)eventHandler;
            }
        }
        /// <summary>
        /// Maximum number of objects to fetch, where 0 means no limit; 0 is also required for the
        /// hint collection to be used.
        /// </summary>
        public int TopReturnedObjects;
        public bool Loaded;
        public bool SelectDeleted;
        protected CriteriaOperator fCriteria;
        public CriteriaOperator Criteria { get { return fCriteria; } }
        public virtual void SetCriteria(CriteriaOperator criteria) {
            fCriteria = criteria;
        }
        public SortingCollection Sorting; 
        public XPClassInfo ObjInfo;
        public Session Session;
        IList objList;
        public IList ObjList {
            get {
                if(objList == null)
                    objList = new ObjectList();
                return objList;
            }
        }
        public IEnumerable HintCollection;
        public XPCollectionHelper(IObjectChange eventHandler) {
            this.eventHandler = eventHandler;
        }
        public virtual void ClearChangesCache() {
        }
        public virtual void Save() {
        }
        public virtual int Add(object newObject) { 
            return InternalAddObject(newObject); 
        }
        public virtual void Remove(object theObject) {
            // The handler is detached even when the object was not in the list.
            ObjList.Remove(theObject);
            EventHandler.Remove(theObject);
        }
        public virtual XPClassInfo InternalObjectClassInfo { get { return ObjInfo; } }
        public virtual int InternalAddObject(object newObject) {
            int res = ObjList.Add(newObject);
            EventHandler.Add(newObject);
            return res;
        }
        public void Clear() {
            // Resetting Loaded makes the next Load fetch again; handlers are detached before the
            // list is emptied.
            Loaded = false;
            foreach(object ob in ObjList)
                EventHandler.Remove(ob);
            ObjList.Clear();
        }
        public virtual ICollection IntObjList { get { return ObjList; } }
        public virtual void Reload() {
        }
        public void Load(bool loadingEnabled) {
            // Fetches once per Clear. With loading disabled the helper is marked loaded without
            // fetching, and a later Load(true) does nothing until Clear.
            if(!Loaded) {
                if(loadingEnabled) {
                    LoadContent();
                    // The hint serves only the first load.
                    HintCollection = null;
                }
                Loaded = true;
            }
        }
        protected virtual string GetPrefix() {
            return String.Empty;
        }
        /// <summary>
        /// Each sort property is expanded against ObjInfo. Any that need post-processing are
        /// dropped from the query sort, and the rest get the GetPrefix prefix.
        /// </summary>
        private SortingCollection BuildSorting() {
            SortingCollection sorting = new SortingCollection(null);
            if(Sorting != null)
                foreach(SortProperty sort in Sorting) {
                    ExpandedCriteriaHolder ret = PersistentCriterionExpander.Expand(Session, ObjInfo, new OperandProperty(sort.PropertyName));
                    if(!ret.RequiresPostProcessing)
                        sorting.Add(new SortProperty(GetPrefix() + ((OperandProperty)ret.ExpandedCriteria).PropertyName, sort.Direction));
                }
            return sorting;
        }
        IEnumerable GetHintContentCore() {
            // The hint is used only when there is no top count and no sorting.
            if(HintCollection == null) return null;
            if(TopReturnedObjects != 0) return null;
            if(Sorting != null && Sorting.Count > 0) return null;
            CriteriaOperator concreateClassCriteria = Criteria;
            // Unless deleted objects are requested, classes with a GCRecord field exclude objects
            // whose GCRecord is set.
            if(!SelectDeleted && InternalObjectClassInfo.IsGCRecordObject)
                concreateClassCriteria = CriteriaOperator.And(concreateClassCriteria, new OperandProperty(DevExpress.Xpo.Metadata.Helpers.GCRecordField.StaticName).IsNull());
            return new XPCollection(Session, InternalObjectClassInfo, HintCollection, concreateClassCriteria);
        }
        protected virtual void LoadContent() {
            IEnumerable loadedObjects = GetHintContentCore();
            // Without a usable hint the session is queried; every result goes through
            // InternalAddObject so it gets a change handler.
            if(loadedObjects == null)
                loadedObjects = Session.GetObjects(InternalObjectClassInfo, Criteria, BuildSorting(), TopReturnedObjects, new CollectionCriteriaPatcher(SelectDeleted, Session.TypesManager), false);
            foreach(object o in loadedObjects)
                InternalAddObject(o);
        }
    }
    public abstract class XPRefCollectionHelper: XPCollectionHelper {
        private readonly object ownerObject;
        private readonly XPMemberInfo refProperty;
        public object OwnerObject { get { return ownerObject; } }
        public XPMemberInfo RefProperty { get { return refProperty; } }
        protected XPRefCollectionHelper(IObjectChange eventHandler, object ownerObject, XPMemberInfo refProperty): base(eventHandler) {
            this.ownerObject = ownerObject;
            this.refProperty = refProperty;
        }
        public override void SetCriteria(DevExpress.Data.Filtering.CriteriaOperator criteria) {
            // The criteria of a reference collection cannot be changed by the caller.
            throw new InvalidOperationException();
        }
        protected override void LoadContent() {
            // A new owner has no stored objects yet, so nothing is queried and the list stays
            // empty.
            if(!Session.IsNewObject(OwnerObject)) base.LoadContent();
        }
    }
}
