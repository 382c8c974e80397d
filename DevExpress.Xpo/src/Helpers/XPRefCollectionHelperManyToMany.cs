/*
 * Keeps one side of a many-to-many association, where each link is an IntermediateObject that
 * holds the owner and the referred object. Hash maps each referred object to its link, and
 * IntObjList turns the referred objects in the base list into those links. Add and Remove change
 * both sides: this helper, and the helper of the referred object's opposite collection. The added
 * and removed lists track links until Save stores or deletes them. ClearChangesCache then drops
 * that tracking on both sides.
 */
using System;
using System.Collections;
using DevExpress.Data.Filtering;
using DevExpress.Xpo;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Generators;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.Helpers {
	///<exclude/>
	public sealed class XPRefCollectionHelperManyToMany : XPRefCollectionHelper {
		/// <summary>
		/// Keyed by referred object, valued by its IntermediateObject link; created on first use.
		/// </summary>
		private Hashtable hash;
		private ArrayList added;
		private ArrayList removed;
		Hashtable Hash {
			get {
				if(hash == null) {
					hash = new Hashtable();
				}
				return hash;
			}
		}
		/// <summary>
		/// Each referred object in the base list is looked up in Hash; one with no entry gives null
		/// in the result.
		/// </summary>
		public override ICollection IntObjList { 
			get {
				ArrayList res = new ArrayList();
				foreach(object obj in base.IntObjList) {
					res.Add(Hash[obj]);
				}
				return res;
			}
		}

        public XPRefCollectionHelperManyToMany(IObjectChange eventHandler, object ownerObject, XPMemberInfo refProperty) : base(eventHandler, ownerObject, refProperty) {
			fCriteria = new BinaryOperator(new OperandProperty(RefProperty.GetAssociatedMember().Name), new OperandValue(OwnerObject), BinaryOperatorType.Equal);
		}

		IntermediateObject GetIntermediateObject(object referred) {
			return (IntermediateObject)Hash[referred];
		}

		protected override string GetPrefix() {
			return RefProperty.Name+ ".";
		}

		/// <summary>
		/// Only the first link registered for a referred object is kept; later ones are ignored,
		/// which avoids the exception Hashtable.Add throws on a duplicate key.
		/// </summary>
		internal void AddIntermediateObject(IntermediateObject iObject, object referred) {
			if (GetIntermediateObject(referred) == null) {
				Hash.Add(referred, iObject);
			}
		}

		/// <summary>
		/// Returns the known link if one exists; otherwise it builds a link, sets the associated
		/// member's field to the owner and RefProperty's field to the referred object. A new link
		/// is not stored in this helper's Hash here.
		/// </summary>
		IntermediateObject CreateIntermediateObject(object referred) {
			IntermediateObject iObject = GetIntermediateObject(referred);
			
			if(iObject == null) {
				iObject = new IntermediateObject(Session, InternalObjectClassInfo);

				IntermediateClassInfo ici = (IntermediateClassInfo)iObject.ClassInfo;
				ici.GetFieldInfo(RefProperty.GetAssociatedMember()).SetValue(iObject, OwnerObject);
				ici.GetFieldInfo(RefProperty).SetValue(iObject, referred);
			}

			return iObject;
		}

		object GetReferredObject(IntermediateObject io) {
			return io.ClassInfo.GetMember(RefProperty.Name).GetValue(io);
		}
		/// <summary>
		/// These overloads reach the opposite side through the referred object's associated
		/// collection; the cast assumes that collection's helper is also many-to-many.
		/// </summary>
		XPBaseCollection GetReferredCollection(IntermediateObject io) {
			return GetReferredCollection(GetReferredObject(io));
		}
		XPBaseCollection GetReferredCollection(object obj) {
			return (XPBaseCollection)RefProperty.GetAssociatedMember().GetValue(obj);
		}
		XPRefCollectionHelperManyToMany GetReferredHelper(IntermediateObject io) {
			return (XPRefCollectionHelperManyToMany)GetReferredCollection(io).Helper;
		}

		/// <summary>
		/// For added links, it takes each link out of the opposite helper's added list. For removed
		/// links, it drops the referred object from this Hash and the owner from the opposite Hash,
		/// and takes the link out of the opposite removed list.
		/// </summary>
		public override void ClearChangesCache() {
			if(added != null) {
				foreach(IntermediateObject io in added) {
					XPRefCollectionHelperManyToMany helper = GetReferredHelper(io);

					if(helper.added != null) {
						helper.added.Remove(io);
					}
				}
				added = null;
			}

			if(removed != null) {
				foreach(IntermediateObject io in removed) {
					Hash.Remove(GetReferredObject(io));

					XPRefCollectionHelperManyToMany helper = GetReferredHelper(io);
					helper.Hash.Remove(OwnerObject);
					if(helper.removed != null) {
						helper.removed.Remove(io);
					}
				}
				removed = null;
			}
		}
		/// <summary>
		/// Does nothing until loaded. Added links are saved and removed links deleted, skipping any
		/// already disposed. The helper is then recorded in the session cache's collections.
		/// </summary>
		public override void Save() {
			if (!Loaded) return;
			if(added != null) {
				foreach(IntermediateObject io in added) {
					io.Save();
				}
			}
			if(removed != null) {
				foreach(IntermediateObject io in removed) {
					if (!((IXPDisposableObject)io).IsDisposed)
						io.Delete();
				}
			}

			Session.Cache.collections.Add(this);
		}

		/// <summary>
		/// Only in a unit of work: if either endpoint is already queued for save nothing happens; a
		/// referred object queued for delete is saved instead; otherwise the owner is saved.
		/// </summary>
		void MarkObjectsChangedInUOW(object referredObject) {
			if(!Session.IsUnitOfWork) {
				return;
			}

			if(Session.IsObjectToSave(OwnerObject) || Session.IsObjectToSave(referredObject)) {
				return;
			}

			if(Session.IsObjectToDelete(referredObject)) {
				Session.Save(referredObject);
				return;
			}

			Session.Save(OwnerObject);
		}

		/// <summary>
		/// Example: Add(b) on a's collection gets or builds link (a,b), records it as added and no
		/// longer removed, adds it here, registers it under a in b's opposite helper, and puts a
		/// into b's collection through BaseAdd.
		/// </summary>
		public override int Add(object newObject) {
			IntermediateObject io = CreateIntermediateObject(newObject);

			if(added == null) added = new ArrayList(4);
			added.Add(io);
			if (removed != null) removed.Remove(io);
		
			int newDCIndex = base.Add(io);

 			XPBaseCollection collObject = GetReferredCollection(newObject);
			XPRefCollectionHelperManyToMany helper = (XPRefCollectionHelperManyToMany)collObject.Helper;
			helper.AddIntermediateObject(io, OwnerObject);
			collObject.BaseAdd(OwnerObject);

			MarkObjectsChangedInUOW(newObject);
			
			return newDCIndex;
		}

		public override void Remove(object theObject) {
			if (theObject == null)
				throw new ArgumentNullException("theObject");
			// An object not in the list is ignored without error.
			if (ObjList.IndexOf(theObject) < 0) return;
			base.Remove(theObject);

			IntermediateObject io = GetIntermediateObject(theObject);
			// Hash is keyed by referred object, so Hash.Remove(io) finds nothing: the link stays mapped until
			// ClearChangesCache, and adding the object again before then reuses it.
			if (added != null && added.IndexOf(io) >= 0) {
				added.Remove(io);
				Hash.Remove(io);
			}
			// The link is recorded as removed even if it was added since the last save.
			if (removed == null) removed = new ArrayList(4);
			removed.Add(io);

			// Mirrors the removal by taking the owner out of the referred object's collection.
			GetReferredCollection(theObject).BaseRemove(OwnerObject);

			MarkObjectsChangedInUOW(theObject);
		}

		public override XPClassInfo InternalObjectClassInfo {
			get {
				return RefProperty.IntermediateClass;
			}
		}
		
		/// <summary>
		/// Receives a link, reads its referred object through the member named RefProperty.Name,
		/// maps that object to the link, and stores the referred object in the base list.
		/// </summary>
		public override int InternalAddObject(object newObject) {
			XPMemberInfo miReferred = Session.GetClassInfo(newObject).GetMember(RefProperty.Name);
			object referred = miReferred.GetValue(newObject);

			AddIntermediateObject((IntermediateObject)newObject, referred);
			
			return base.InternalAddObject(referred);
		}
	}
}
