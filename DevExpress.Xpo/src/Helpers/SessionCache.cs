/*
 * Holds a session's loaded objects and collections. The cache behavior picks a weak or strong
 * object cache, and lookups go by class info and key.
 */
using DevExpress.Xpo.Metadata;
using System.Collections;
using DevExpress.Xpo.Helpers;
namespace DevExpress.Xpo.Helpers {
	public sealed class SessionCache {
		public ObjectCache loadedObjects;
		public ArrayList collections = new ArrayList();
		public SessionCache(XPDictionary dictionary, CacheBehavior cacheBehavior) {
			if(cacheBehavior == CacheBehavior.Weak) {
				loadedObjects = new WeakObjectCache(dictionary);
			} else {
				loadedObjects = new StrongObjectCache(dictionary);
			}
		}
		public void Clear() {
			collections.Clear();
			loadedObjects.Clear();
		}
		/// <summary>
		/// Compacts only the object cache.
		/// </summary>
		public void Compact() {
			loadedObjects.Compact();
		}
		public object GetLoadedObjectByKey(XPClassInfo ci, object key) {
			return loadedObjects.Get(ci, key);
		}
	}
}
