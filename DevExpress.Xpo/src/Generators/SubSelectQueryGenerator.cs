/*
 * Generates a nested select inside a parent query. The criteria are patched, joins are built from
 * them, and an optional aggregate expression becomes the selected value. Node aliases come from
 * the parent, so they stay unique across the whole query. Names prefixed with ^. are rewritten and
 * resolved by the parent generator.
 */
using System;
using DevExpress.Xpo.DB;
using System.Collections.Generic;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.DB.Exceptions;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Data.Filtering.Helpers;

namespace DevExpress.Xpo.Generators {
	using System.Diagnostics;
	using DevExpress.Xpo.Helpers;
	public class SubSelectQueryGenerator : BaseQueryGenerator 	{
		string[] propertyName;
		BaseQueryGenerator parent;
		CriteriaOperator aggregateProperty;
		protected override void InternalGenerateSql(CriteriaOperator criteria) {
			CriteriaOperator operand = PatchCriteria(criteria);
			BuildAssociationTree(operand);
			AddSelectValue();
		}
		void AddSelectValue() {
			// With no aggregate expression nothing is selected. A property becomes its column
			// under the joined node's alias, and any other expression is added as is.
			if(!ReferenceEquals(aggregateProperty,null)) {
				object property = Process(aggregateProperty);
				if(property is PropertyAlias) {
					PropertyAlias propertyAlias = (PropertyAlias)property;
					Root.Operands.Add(new QueryOperand(propertyAlias.Node.GetColumn(propertyAlias.MappingField), propertyAlias.Node.Alias));
				} else {
					Root.Operands.Add((CriteriaOperator)property);
				}
			}
		}
		protected internal override string GetNextNodeAlias() {
			return parent.GetNextNodeAlias();
		}
		protected internal override PropertyAlias GetPropertyNode(OperandProperty property, JoinType type) {
			string name = property.PropertyName;
			if(name.StartsWith("^.")) {
				JoinOperandProperty jop = property as JoinOperandProperty;
				if(!ReferenceEquals(jop, null))
					return jop.Alias;
				// count is the number of leading ^. steps. If it reaches the depth of the
				// sub-select path, the prefix is dropped; otherwise the rest of the name is
				// appended to the remaining path. Example: with path Customer.Orders, ^.Name gives
				// Customer.Name and ^.^.Name gives Name.
				int length = propertyName.Length;
				int count = name.LastIndexOf("^.") / 2 + 1;
				if(count >= length) {
					name = name.Remove(0, length * 2);
				} else {
					name = name.Remove(0, count * 2 - 1);
					name = String.Join(".", propertyName, 0, length - count) + name;
				}
				return parent.GetPropertyNode(new OperandProperty(name), type);
			}
			// Properties of the sub-select itself are joined with the requested type.
			return base.GetPropertyNode(property, type);
		}
		public SubSelectQueryGenerator(BaseQueryGenerator parent, BatchWideDataHolder batchWideData, string propertyName, XPClassInfo objectInfo, CriteriaOperator aggregateProperty, Aggregate aggregate, CollectionCriteriaPatcher collectionCriteriaPatcher) : base(objectInfo, batchWideData, collectionCriteriaPatcher) {
			this.aggregateProperty = aggregateProperty;
			this.propertyName = propertyName.Split('.');
			this.parent = parent;
		} 
		public BaseStatement GenerateSelect(CriteriaOperator criteria) {
			return GenerateSql(criteria);
		}
		protected override BaseStatement CreateRootStatement(DBTable table, string alias) {
			return new SelectStatement(table, alias);
		}
	}
}
