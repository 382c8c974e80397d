/*
 * Supplies the bookkeeping types for a purge pass. PurgerObjectUid is a key that identifies an
 * object by its class's IdClass and key. PurgerObjectRecord keeps two lazily created lists that
 * mirror each other, the records it references and the records referring to it. Its clear methods
 * detach one list and remove this record from each counterpart's opposite list, so both sides stay
 * in step. PurgeResult holds counters, and PurgeFK pairs a reference member with a mapping class
 * so the pair can be compared and hashed.
 */
using System;
using System.Collections;

using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Data.Filtering.Exceptions;

namespace DevExpress.Xpo.Helpers {
	public class PurgerObjectUid {
		public readonly XPClassInfo IdClass;
		public readonly object Key;
		public PurgerObjectUid(XPClassInfo classInfo, object key) {
			// Stores the IdClass rather than the given class, so uids built from classes that
			// share an IdClass and the same key compare equal.
			IdClass = classInfo.IdClass;
			Key = key;
		}
		public override int GetHashCode() {
			// Hashes on the key alone, which stays consistent with Equals because equal uids
			// always have equal keys.
			return Key.GetHashCode();
		}
		public override bool Equals(object obj) {
			PurgerObjectUid o = obj as PurgerObjectUid;
			if(o == null)
				return false;
			return object.Equals(IdClass, o.IdClass) && object.Equals(Key, o.Key);
		}
	}
	public class PurgerObjectRecord {
		public readonly Purger Owner;
		public readonly XPClassInfo ClassInfo;
		public readonly object Key;
		ArrayList _ReferencedObjects;
		public IList ReferencedObjects {
			get {
				if(_ReferencedObjects == null) {
					_ReferencedObjects = new ArrayList();
				}
				return _ReferencedObjects;
			}
		}
		ArrayList _ReferredByObjects;
		public bool IsReferredBy {
			get {
				// Checks the field directly so that asking the question never allocates an empty
				// list.
				if(_ReferredByObjects == null) return false;
				return ReferredByObjects.Count > 0;
			}
		}
		public IList ReferredByObjects {
			get {
				if(_ReferredByObjects == null) {
					_ReferredByObjects = new ArrayList();
				}
				return _ReferredByObjects;
			}
		}
		public PurgerObjectRecord(Purger owner, XPClassInfo classInfo, object key) {
			ClassInfo = classInfo;
			Key = key;
			Owner = owner;
		}
		public PurgerObjectUid GetUid() {
			return new PurgerObjectUid(ClassInfo, Key);
		}
		public void ClearReferencedObjects() {
			if(_ReferencedObjects == null) return;
			// backup
			IEnumerable referencedObjects = _ReferencedObjects;
			// Once the field is cleared, this record has no referenced list until the property
			// creates a fresh empty one. The loop walks the old list.
			_ReferencedObjects = null;
			foreach(PurgerObjectRecord r in referencedObjects) {
				r.ReferredByObjects.Remove(this);
			}
		}
		public void ClearReferredByObjects() {
			if(_ReferredByObjects == null) return;
			// backup
			IEnumerable referredByObjects = _ReferredByObjects;
			// Mirrors ClearReferencedObjects: this record is removed from the referenced list of
			// each record that referred to it.
			_ReferredByObjects = null;
			foreach(PurgerObjectRecord r in referredByObjects) {
				r.ReferencedObjects.Remove(this);
			}
		}
	}
	public class PurgeResult {
		public int Processed;
		public int Purged;
		public int NonPurged;
		public int ReferencedByNonDeletedObjects;
		public PurgeResult() {
		}
	}
	public class PurgeFK {
		public readonly XPMemberInfo Reference;
		public readonly XPClassInfo MappingClass;
		public override bool Equals(object obj) {
			PurgeFK fk = obj as PurgeFK;
			return fk != null
				&& Object.Equals(Reference, fk.Reference)
				&& Object.Equals(MappingClass, fk.MappingClass);
		}
		public override int GetHashCode() {
			return Reference.GetHashCode() ^ MappingClass.GetHashCode();
		}
		public PurgeFK(XPMemberInfo reference, XPClassInfo mappingClass) {
			Reference = reference;
			MappingClass = mappingClass;
		}
	}
}
