/*
 * Holds a typed list of MemberInfoCollection paths, each a chain of members starting at one class.
 * The string constructor splits its input on ';', so "A.B;C" becomes two paths, "A.B" and "C",
 * both parsed against the same class.
 */
using System;
using System.Collections;
 
namespace DevExpress.Xpo.Metadata.Helpers {
	public sealed class MemberPathCollection : CollectionBase {
		public void Insert(int index, MemberInfoCollection mic) {
			InnerList.Insert(index, mic);
		}
		public void Remove(MemberInfoCollection mic) {
			InnerList.Remove(mic);
		}
		public void Add(MemberInfoCollection mic) {
			InnerList.Add(mic);
		}
		public void AddRange(ICollection range) {
			InnerList.AddRange(range);
		}
		public MemberInfoCollection this[int index] {
			get { return (MemberInfoCollection)List[index]; }
		}
		public MemberPathCollection() { }
		public MemberPathCollection(XPClassInfo classInfo, XPMemberInfo member) {
			Add(new MemberInfoCollection(classInfo, new XPMemberInfo[] { member }));
		}
		public MemberPathCollection(XPClassInfo classInfo, string pathes) {
			// Every segment is passed on, including an empty one left by a trailing ';'.
			string[] pathesArray = pathes.Split(';');
			for(int i = 0; i < pathesArray.Length; i++)
				Add(new MemberInfoCollection(classInfo, pathesArray[i]));
		}
	}
}
