/*
 * Resolves property names inside a sub-select over an association's intermediate class by routing
 * them through the reference member.
 */
using System;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.Generators {
	public class ManySubSelectQueryGenerator : SubSelectQueryGenerator {
		XPMemberInfo refProperty;
		protected internal override PropertyAlias GetPropertyNode(OperandProperty property, DevExpress.Xpo.DB.JoinType type) {
			string name = property.PropertyName;
			// "!" stands for the associated member. A plain name such as Title becomes
			// refName.Title. Names starting with ^. reach the base unchanged and are resolved in
			// the parent query.
			if(name == "!") {
				property = new OperandProperty(refProperty.GetAssociatedMember().Name);
			} else if(!name.StartsWith("^.")) {
				property = new OperandProperty(refProperty.Name + '.' + name);
			}
			return base.GetPropertyNode(property, type);
		}
		public ManySubSelectQueryGenerator(XPMemberInfo refProperty, BaseQueryGenerator parent, BatchWideDataHolder batchWideData, string propertyName, CriteriaOperator aggregateProperty, Aggregate aggregate, CollectionCriteriaPatcher collectionCriteriaPatcher)
			: base(parent,batchWideData, propertyName, refProperty.IntermediateClass, aggregateProperty, aggregate, collectionCriteriaPatcher) {
			this.refProperty = refProperty;
		}
	}
}
