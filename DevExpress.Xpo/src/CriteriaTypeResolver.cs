/*
 * Works out the .NET type a criteria expression yields against a persistent class, using the base
 * class's traversal. Each ResolveType call builds a fresh resolver that holds the class metadata
 * for member lookups.
 */
using System;
using System.Runtime.CompilerServices;

using DevExpress.Xpo.DB;
using DevExpress.Xpo.Metadata;

using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo {
	class CriteriaTypeResolver : CriteriaTypeResolverBase, IClientCriteriaVisitor, ICriteriaVisitor {
		XPClassInfo classInfo;
		object IClientCriteriaVisitor.Visit(OperandProperty theOperand) {
			MemberInfoCollection mi = new MemberInfoCollection(classInfo, theOperand.PropertyName, false);
			// The last member of the path decides the type. A reference property yields the type
			// of the referenced class's key property.
			XPMemberInfo mp = mi[mi.Count - 1];
			return (mp.ReferenceType == null ? mp : mp.ReferenceType.KeyProperty).MemberType;
		}
		object IClientCriteriaVisitor.Visit(AggregateOperand theOperand) {
			switch(theOperand.AggregateType) {
				case Aggregate.Exists:
					return typeof(bool);
				case Aggregate.Count:
					return typeof(int);
				default:
					if(!object.ReferenceEquals(theOperand.CollectionProperty, null)) {
						MemberInfoCollection mi = new MemberInfoCollection(classInfo, theOperand.CollectionProperty.PropertyName, false);
						// Other aggregates resolve their expression against the collection's
						// element class. Without a collection they resolve it against the current
						// class.
						return ResolveType(mi[mi.Count - 1].CollectionElementType, theOperand.AggregatedExpression);
					}
					return Process(theOperand.AggregatedExpression);
			}
		}
		CriteriaTypeResolver(XPClassInfo info) {
			this.classInfo = info;
		}
		public static Type ResolveType(XPClassInfo info, CriteriaOperator criteria) {
			return new CriteriaTypeResolver(info).Process(criteria);
		}
	}
}
