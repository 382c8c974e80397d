/*
 * Describes a class that exists only as metadata, with no CLR type; its instances are generic
 * XPDataObject objects. The constructor registers the class in the dictionary and defaults its
 * base class to the info for XPDataObject. It can also be built from an XML node whose "type"
 * attribute names the class and whose optional "basetype" names the parent. Added members are
 * recorded locally as OwnMembers as well as through the base class's own bookkeeping.
 */
using System;
using System.Xml;
using System.Collections;
using DevExpress.Xpo;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
namespace DevExpress.Xpo.Metadata {
	public class XPDataObjectClassInfo : XPClassInfo {
		public static readonly string DataObjectsAssembly = string.Empty;
		public static readonly Type DataObjectsBaseType = typeof(XPDataObject);
		XPClassInfo baseClass;
		string className;
		IList _ownMembers = new System.Collections.ArrayList();
		public XPDataObjectClassInfo(XPDictionary dictionary, XPClassInfo baseClass, string className) : base(dictionary) {
			// A null baseClass comes from the two-argument overload or from an XML node without
			// "basetype".
			if(baseClass == null) {
				baseClass = dictionary.GetClassInfo(DataObjectsBaseType);
			}
			this.baseClass = baseClass;
			this.className = className;
			// The class is registered as soon as it is constructed, so the dictionary can find it
			// before any members are added.
			Dictionary.AddClassInfo(this);
		}
		public XPDataObjectClassInfo(XPDictionary dictionary, string className) : this(dictionary, null, className) { }
		public XPDataObjectClassInfo(XPClassInfo baseClass, string className) : this(baseClass.Dictionary, baseClass, className) { }
		static XPClassInfo ExtractBaseClassInfo(XPDictionary dictionary, XmlNode node) {
			if(node.Attributes["basetype"] == null) {
				return null;
			}
			// The parent is looked up under the same DataObjectsAssembly name that AssemblyName
			// reports for these classes.
			return dictionary.GetClassInfo(DataObjectsAssembly, node.Attributes["basetype"].Value);
		}
		public XPDataObjectClassInfo(XPDictionary dictionary, XmlNode node) : this(dictionary, ExtractBaseClassInfo(dictionary, node), node.Attributes["type"].Value) { }
		protected override object CreateObjectInstance(Session session) { return new XPDataObject(session, this); }
		public override XPClassInfo BaseClass { get { return baseClass; } }
		public override string FullName { get { return className; } }
		/// <summary>
		/// No CLR type backs this class, which is why CreateObjectInstance builds an XPDataObject
		/// instead of activating a type.
		/// </summary>
		public override Type ClassType { get { return null; } }
		public override string AssemblyName { get { return DataObjectsAssembly; } }
		protected override bool CanPersist { get { return !HasAttribute(NonPersistentAttribute.AttributeType); } }
		public override void AddMember(XPMemberInfo newMember) {
			_ownMembers.Add(newMember);
			base.AddMember(newMember);
		}
		public override System.Collections.ICollection OwnMembers { get { return _ownMembers; } }
	}
}
