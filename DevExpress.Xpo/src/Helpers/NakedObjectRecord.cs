/*
 * Keeps values for custom properties of one object in a dictionary keyed by member info, created
 * only on the first non-null write. Reading before any write returns null without allocating the
 * store. A write that changes the stored value notifies the wrapped object if it implements
 * IXPChangeableObject.
 */
using System;
using System.Collections;

using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.Helpers {
	public class NakedObjectRecord : ObjectRecord, IXPCustomPropertyStore {
		IDictionary customPropertyStore;
		private IDictionary CustomPropertyStore {
			get {
				if(customPropertyStore == null) {
					customPropertyStore = new System.Collections.Specialized.HybridDictionary();
				}
				return customPropertyStore;
			}
		}
		public NakedObjectRecord(object theObject) : base(theObject) { }
		protected override void Dispose() {
			// Drops the store, so HasCustomPropertyStore reports false afterwards.
			customPropertyStore = null;
			base.Dispose();
		}
		#region IXPCustomPropertyStore Members
		public bool HasCustomPropertyStore {
			get { return customPropertyStore != null; }
		}
		object IXPCustomPropertyStore.GetCustomPropertyValue(XPMemberInfo property) {
			if(HasCustomPropertyStore) {
				return CustomPropertyStore[property];
			} else {
				return null;
			}
		}
		void IXPCustomPropertyStore.SetCustomPropertyValue(XPMemberInfo property, object theValue) {
			// Writing null when no store exists is ignored, since a read would already return
			// null.
			if(HasCustomPropertyStore || theValue != null) {
				object oldVal = ((IXPCustomPropertyStore)this).GetCustomPropertyValue(property);
				// When the helper reports the assignment can be skipped, nothing is stored and no
				// change notification fires.
				if(XPBaseObject.CanSkipAssignement(oldVal, theValue)) return;
				CustomPropertyStore[property] = theValue;
				IXPChangeableObject changeableObj = Object as IXPChangeableObject;
				if(changeableObj != null) {
					changeableObj.FireChangedByCustomPropertyStore(property, oldVal, theValue);
				}
			}
		}
		#endregion
	}
}
