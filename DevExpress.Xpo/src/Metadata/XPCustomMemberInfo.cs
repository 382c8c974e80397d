/*
 * Defines members added to a class at run time rather than declared in code, together with an
 * event-args type that carries a class info. The constructor validates its arguments and registers
 * the member with its owner straight away. Values are read and written through each object's
 * custom property store rather than a CLR field. Either a CLR type or a reference class must be
 * given; when only the class is given, MemberType comes from its ClassType.
 */
using System;
using System.Data;
using Hashtable = System.Collections.Hashtable;
namespace DevExpress.Xpo.Metadata {
    public class ClassInfoEventArgs : EventArgs {
        XPClassInfo ci;
        public XPClassInfo ClassInfo { get { return ci; } }
        public ClassInfoEventArgs(XPClassInfo classInfo) {
            this.ci = classInfo;
        }
    }
    /// <summary>
    /// The flags are stored inverted: callers pass nonPersistent and nonPublic, while the getters
    /// expose IsPublic and CanPersist.
    /// </summary>
    public class XPCustomMemberInfo : XPMemberInfo {
        private readonly string propertyName;
        readonly Type propertyType;
        readonly XPClassInfo referenceType;
        readonly bool isPublic;
        readonly bool isPersistent;
        public XPCustomMemberInfo(XPClassInfo owner, string propertyName, Type propertyType, XPClassInfo referenceType, bool nonPersistent, bool nonPublic) : base(owner, false) {
            if(propertyType == null && referenceType == null)
                throw new ArgumentNullException("propertyType, referenceType");
            if(propertyName == null)
                throw new ArgumentNullException("propertyName");
            this.propertyName = propertyName;
            this.propertyType = propertyType;
            this.referenceType = referenceType;
            this.isPublic = !nonPublic;
            this.isPersistent = !nonPersistent;
			// A persistent non-reference member needs a type that a DB column can store or that
			// the dictionary can map to a class; otherwise an ArgumentException is thrown. The
			// propertyType is non-null here because the both-null case was rejected above.
			if(isPersistent && referenceType == null && !DB.DBColumn.IsStorableType(propertyType) && !owner.Dictionary.CanGetClassInfoByType(propertyType))
				throw new ArgumentException(Res.GetString("Metadata_CustomProperties_PersistentAndNonStorableType", owner.FullName, propertyName, propertyType.FullName));
            // Registration comes last, so a member that fails validation is never added to the
            // owner.
            Owner.AddMember(this);
        }
        /// <summary>
        /// When no reference class was given explicitly, this falls back to the base logic.
        /// </summary>
        public override XPClassInfo ReferenceType { get { return referenceType == null ? base.ReferenceType : referenceType; } }
        public override string Name { get { return propertyName; } }
        public override bool IsPublic { get { return isPublic; } }
        public override Type MemberType { get { return propertyType == null ? referenceType.ClassType : propertyType; } }
        protected override bool CanPersist { get { return isPersistent; } }
        /// <summary>
        /// Overriding this changes where both GetValue and SetValue read and write.
        /// </summary>
        protected virtual IXPCustomPropertyStore GetStore(object theObject) {
            return XPBaseObject.GetCustomPropertyStore(theObject);
        }
        public override object GetValue(object theObject) {
            return GetStore(theObject).GetCustomPropertyValue(this);
        }
        public override void SetValue(object theObject, object theValue) {
            GetStore(theObject).SetCustomPropertyValue(this, theValue);
        }
    }
}
