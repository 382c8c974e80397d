/*
 * Keeps one session's mapping between persistent classes and their stored XPObjectType records, in
 * two tables keyed by class info and by Oid. The first request loads every stored record under a
 * lock. Later lookups read the tables and fall back to the database on a miss, and a class with no
 * record gets one created and saved. Every public method and the property call GetAllTypes first,
 * so loading happens before any lookup.
 */
using System.Collections;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Xpo.DB.Exceptions;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Helpers;
using DevExpress.Data.Filtering;
using System;

namespace DevExpress.Xpo.Helpers {
   public sealed class XPObjectTypesManager {
		Session managedSession;
		public XPObjectTypesManager(Session session) {
			managedSession = session;
		}
		Hashtable loadedTypes;
		Hashtable loadedTypesId;
		volatile bool typesLoaded;
		Hashtable GetAllTypes() {
			// The volatile flag lets later callers skip the lock. The null check inside the lock
			// stops a thread that waited from loading a second time.
			if (typesLoaded) {
				return loadedTypes;
			}
			lock (this) {
				if (loadedTypes == null) {
					loadedTypes = new Hashtable();
					loadedTypesId = new Hashtable();
					XPClassInfo typeInfo = managedSession.GetClassInfo(typeof(XPObjectType));
					XPObjectType baseType = new XPObjectType(managedSession, typeInfo.AssemblyName, typeInfo.FullName);
					loadedTypes[baseType.TypeClassInfo] = baseType;
					try {
						// If the schema needs correcting, the error is swallowed. The table then
						// keeps only the XPObjectType entry but is still marked loaded.
						FillLoadedTypes(managedSession.GetObjects(typeInfo, null, null, 0, null, false));
					} catch (SchemaCorrectionNeededException) {
					}
					typesLoaded = true;
				}
				return loadedTypes;
			}
		}
		void FillLoadedTypes(ICollection objectTypesList) {
			ArrayList pending = new ArrayList(objectTypesList);
			ArrayList touched = new ArrayList(objectTypesList.Count);
			while (true) {
				bool haveDecoded = false;
				// Walks backwards so RemoveAt does not shift entries not yet visited. Passes
				// repeat until one adds nothing, and records that stay invalid are left out.
				for (int i = pending.Count - 1; i >= 0; i--) {
					XPObjectType decodedType = (XPObjectType)pending[i];
					if (!decodedType.IsValidType) {
						continue;
					}
					loadedTypes[decodedType.TypeClassInfo] = decodedType;
					loadedTypesId[decodedType.Oid] = decodedType;
					touched.Add(decodedType.TypeClassInfo);
					pending.RemoveAt(i);
					haveDecoded = true;
				}
				if (!haveDecoded) {
					break;
				}
				Hashtable touchedHash = new Hashtable();
				foreach (XPClassInfo info in touched) {
					info.TouchRecursive(touchedHash);
				}
				touched.Clear();
			}
		}
		public void EnsureIsTypedObjectValid() {
			GetAllTypes();
		}
		public Hashtable AllTypes {
			get { return GetAllTypes(); }
		}
		public XPObjectType GetObjectType(int id) {
			GetAllTypes();
			XPObjectType ret = (XPObjectType)loadedTypesId[id];
			if (ret != null) {
				return ret;
			}
			lock (this) {
				ret = (XPObjectType)managedSession.GetObjectByKey(managedSession.Dictionary.GetClassInfo(typeof(XPObjectType)), id);
				// A record that is found but not valid throws just like a missing one.
				if (ret != null && ret.IsValidType) {
					loadedTypes[ret.TypeClassInfo] = ret;
					loadedTypesId[ret.Oid] = ret;
					return ret;
				}
				throw new TypeNotFoundException(id);
			}
		}
		public XPObjectType GetObjectType(XPClassInfo objectType) {
			XPObjectType ret = (XPObjectType)GetAllTypes()[objectType];
			if (ret != null) {
				return ret;
			}
			lock (this) {
				ret = (XPObjectType)loadedTypes[objectType];
				if (ret != null) {
					return ret;
				}
				// Matched by full type name and assembly name. When absent, a new record is saved
				// through a separate session on the same data layer, then added to this session's
				// object cache under its Oid.
				ret = (XPObjectType)managedSession.FindObject(typeof(XPObjectType), CriteriaOperator.And(new BinaryOperator("TypeName", objectType.FullName), new BinaryOperator("AssemblyName", objectType.AssemblyName)));
				if (ret == null) {
					ret = new XPObjectType(managedSession, objectType.AssemblyName, objectType.FullName);
					objectType.GetRefTypes();
					Session session = new Session(managedSession.DataLayer);
					try {
						session.Save(ret);
					} finally {
						if (session != null) ((IDisposable)session).Dispose();
					}
					managedSession.Cache.loadedObjects.Add(ret, ret.Oid);
				}
				loadedTypes.Add(objectType, ret);
			}
			return ret;
		}
	}
}
