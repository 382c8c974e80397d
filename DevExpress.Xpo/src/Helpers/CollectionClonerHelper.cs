/*
 * Copies persistent objects from one session into another, finding each class in the destination
 * by its assembly name and full name. The collection overload builds a new XPCollection in the
 * destination session and fills it with a clone of each source element. The object overload reuses
 * any destination object already loaded under the same key. Otherwise it creates the object,
 * registers it in the destination cache, then copies every persistent property between OnLoading
 * and OnLoaded.
 */
using System;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.Helpers {
	///<exclude/>
	public class CollectionClonerHelper {
		private CollectionClonerHelper() {}
		public static XPBaseCollection Clone(XPBaseCollection source, Session destination) {
			XPClassInfo ci = source.GetObjectClassInfo();
			XPClassInfo newCI = destination.GetClassInfo(ci.AssemblyName, ci.FullName);
			XPBaseCollection result = new XPCollection(destination, newCI, false);
			
			foreach (object obj in source) {
				result.BaseAdd(Clone(source.Session, obj, destination));
			}
			return result;
		}
		public static object Clone(Session srcSession, object obj, Session dstSession) {
			if (obj == null) return null;
			// Only objects with no pending changes are cloned; new objects and objects queued for
			// save or delete throw.
			if (srcSession.IsNewObject(obj, true) || srcSession.IsObjectToSave(obj, true) || srcSession.IsObjectToDelete(obj, true))
				throw new InvalidOperationException("The object must be non-modified for clonning");

			XPClassInfo ci = srcSession.GetClassInfo(obj);

			XPClassInfo newCI = dstSession.GetClassInfo(ci.AssemblyName, ci.FullName);

			object key = srcSession.GetKeyValue(obj);
			// Reusing the loaded object keeps one destination instance per key, so an object
			// reached twice through references is cloned once.
			object result = dstSession.GetLoadedObjectByKey(newCI, key);
			if (result != null)
				return result;

			result = newCI.CreateObject(dstSession);
			// Registering before the properties are copied lets a cycle (A refers to B, B refers
			// to A) find A here again instead of recursing without end.
			dstSession.Cache.loadedObjects.Add(result, key);

			IXPObject iObj = result as IXPObject;
			if (iObj != null) iObj.OnLoading();
			foreach (XPMemberInfo mi in ci.PersistentProperties) {
				object val = mi.GetValue(obj);
				// Reference members recurse; a null reference returns null at the top of this
				// method.
				if (mi.ReferenceType != null) {
					val = Clone(srcSession, val, dstSession);
				} else {
					// Other values are copied only when they implement ICloneable; any other value
					// is assigned as it is.
					ICloneable c = val as ICloneable;
					if (c != null) val = c.Clone();
				}
				XPMemberInfo newMember = newCI.GetMember(mi.Name);
				newMember.SetValue(result, val);
			}
			if (iObj != null) iObj.OnLoaded();
			return result;
		}
	}
}
