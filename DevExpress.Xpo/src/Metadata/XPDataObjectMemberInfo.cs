/*
 * Builds run-time members from XML nodes, always as persistent and public members. The "name"
 * attribute gives the property name. The "type" attribute is first tried as a data-object class
 * name, which makes a reference member, and otherwise as a CLR type name.
 */
using System;
using System.Xml;
namespace DevExpress.Xpo.Metadata {
	public class XPDataObjectMemberInfo : XPCustomMemberInfo {
		protected XPDataObjectMemberInfo(XPClassInfo owner, string propertyName, Type propertyType, XPClassInfo referenceType)
			: base(owner, propertyName, propertyType, referenceType, false, false) {
		}
		static string ExtractPropertyName(XmlNode node) {
			XmlAttribute nameAttr = node.Attributes["name"];
			if(nameAttr == null) {
				return null;
			}
			return nameAttr.Value;
		}
		static XPClassInfo ExtractReferenceType(XPClassInfo ownerInfo, System.Xml.XmlNode node) {
			XmlAttribute typeAttr = node.Attributes["type"];
			if(typeAttr == null) {
				return null;
			}
			return ownerInfo.Dictionary.QueryClassInfo(XPDataObjectClassInfo.DataObjectsAssembly, typeAttr.Value);
		}
		static Type ExtractPropertyType(XPClassInfo ownerInfo, System.Xml.XmlNode node) {
			XPClassInfo refInfo = ExtractReferenceType(ownerInfo, node);
			if(refInfo != null) {
				// For an XPDataObjectClassInfo this is null, so propertyType stays null and
				// MemberType falls back to the reference class.
				return refInfo.ClassType;
			}
			XmlAttribute typeAttr = node.Attributes["type"];
			if(typeAttr == null) {
				return null;
			}
			// Type.GetType returns null for an unknown name; if no reference class matched either,
			// the base constructor throws ArgumentNullException, as it also does when "name" is
			// missing.
			return Type.GetType(typeAttr.Value);
		}
		public XPDataObjectMemberInfo(XPClassInfo owner, XmlNode node)
			: this(owner, ExtractPropertyName(node), ExtractPropertyType(owner, node), ExtractReferenceType(owner, node)) {
		}
	}
}
