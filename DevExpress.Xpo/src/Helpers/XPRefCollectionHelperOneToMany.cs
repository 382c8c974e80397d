/*
 * Keeps the "many" side of a one-to-many association, where each child holds a reference back to
 * the owner. Add and Remove set or clear that back-reference and track children that already
 * existed in added and removed lists. Save writes removed children, then either every child or
 * only new and added ones, and records the helper in the session cache. ClearChangesCache and
 * Reload drop the tracking.
 */
using System;
using System.Collections;
using DevExpress.Data.Filtering;
using DevExpress.Xpo;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Generators;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.Helpers {
	///<exclude/>
	public sealed class XPRefCollectionHelperOneToMany : XPRefCollectionHelper {
		/// <summary>
		/// Only children that were not new are tracked; Add takes a child out of removed and Remove
		/// takes it out of added.
		/// </summary>
		private ArrayList added;
		private ArrayList removed;

        public XPRefCollectionHelperOneToMany(IObjectChange eventHandler, object ownerObject, XPMemberInfo refProperty) : base(eventHandler, ownerObject, refProperty) {
			fCriteria = new BinaryOperator(new OperandProperty(RefProperty.GetAssociatedMember().Name), new OperandValue(OwnerObject), BinaryOperatorType.Equal);
		}
		public override void ClearChangesCache() {
			added = null;
			removed = null;
		}
		public override void Save() {
			if (!Loaded) return;
			if (removed != null) {
				foreach (object obj in removed) {
					IXPDisposableObject iDisposObj = obj as IXPDisposableObject;
					if (iDisposObj == null || !iDisposObj.IsDisposed)
						Session.Save(obj);
				}
			}
			// An aggregated association outside a unit of work saves every child in the list;
			// otherwise only new children and tracked additions are saved.
			if (RefProperty.IsAggregated && !Session.IsUnitOfWork) {
				foreach (object obj in ObjList) Session.Save(obj);
			} else {
				foreach (object obj in ObjList) {
					if (Session.IsNewObject(obj)) Session.Save(obj);
				}
				if (added != null) {
					foreach (object obj in added) Session.Save(obj);
				}
			}
			Session.Cache.collections.Add(this);
		}
		void SetObjectPropertyValue(object theObject, object newValue) {
			GetObjectProperty().SetValue(theObject, newValue);
		}
		object GetObjectPropertyValue(object theObject) {
			return GetObjectProperty().GetValue(theObject);
		}
		XPMemberInfo GetObjectProperty() {
			return RefProperty.GetAssociatedMember();
		}
		public override int Add(object newObject) {
			// The back-reference is written only when it does not already point at the owner.
			if (!object.ReferenceEquals(GetObjectPropertyValue(newObject), OwnerObject)) {
				SetObjectPropertyValue(newObject, OwnerObject);
			}
			if (!Session.IsNewObject(newObject)) {
				if (added == null) added = new ArrayList(4);
				added.Add(newObject);
				if (removed != null) removed.Remove(newObject);
			}

			return base.Add(newObject);
		}
		/// <summary>
		/// Walks from the back-reference member up through ValueParent and returns true if it or
		/// any parent is a key member.
		/// </summary>
		bool IsKeyPropety() {
			XPMemberInfo mi = GetObjectProperty();
			do {
				if (mi.IsKey)
					return true;
				mi = mi.ValueParent;
			} while (mi != null);
			return false;
		}
		public override void Remove(object theObject) {
			if (theObject == null)
				throw new ArgumentNullException("theObject");

			base.Remove(theObject);
			if (!Session.IsNewObject(theObject)) {
				if (added != null) added.Remove(theObject);
				if (removed == null) removed = new ArrayList(4);
				removed.Add(theObject);
			}
			// The back-reference is cleared only if it still points at this owner and is not part
			// of a key; a child already moved to another owner keeps its new value.
			if (object.ReferenceEquals(GetObjectPropertyValue(theObject), OwnerObject) && (!IsKeyPropety()))
				SetObjectPropertyValue(theObject, null);
		}
		public override void Reload() {
			ClearChangesCache();
			base.Reload();
		}
	}
}
