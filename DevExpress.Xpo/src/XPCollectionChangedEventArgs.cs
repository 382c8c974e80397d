/*
 * Carries one collection change: its kind, the object affected and an index; the two-argument
 * constructor stores -1 as the index.
 */
using System;
namespace DevExpress.Xpo
{
	public class XPCollectionChangedEventArgs : EventArgs {
		public XPCollectionChangedType CollectionChangedType;
		public object ChangedObject;
		public int	 NewIndex;
		public XPCollectionChangedEventArgs(XPCollectionChangedType collectionChangedType, object changedObject, int newIndex) {
			CollectionChangedType = collectionChangedType;
			ChangedObject = changedObject;
			NewIndex = newIndex;
		}
		public XPCollectionChangedEventArgs(XPCollectionChangedType collectionChangedType, object changedObject) : this(collectionChangedType, changedObject, -1) {
		}
	}
}
