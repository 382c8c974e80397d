/*
 * Finds the column pairs that link a join node to its parent. It does this by scanning the node's
 * join condition for equality tests between a column under the sub node's alias and a column under
 * the parent's alias. Only Equal operators are examined, either at the top level or nested inside
 * And groups. Every other operator, including Or groups, contributes nothing.
 */
using System;
using DevExpress.Xpo.DB;
using DevExpress.Data.Filtering;
namespace DevExpress.Xpo.DB.Helpers{	
	/// <summary>
	/// One equality link: the parent-side column and the sub-node-side column.
	/// </summary>
	public class ReferenceElement {
		public readonly QueryOperand NodeColumn;
		public readonly QueryOperand SubNodeColumn;
		public ReferenceElement(QueryOperand nodeColumn, QueryOperand subNodeColumn) {
			this.NodeColumn = nodeColumn;
			this.SubNodeColumn = subNodeColumn;			
		}
	}
	public class ReferenceColumnsFinder : IQueryCriteriaVisitor
	{
		readonly string SubNodeAlias;
		readonly string ParentNodeAlias;
		readonly System.Collections.ArrayList References = new System.Collections.ArrayList();
		/// <summary>
		/// Only FindJoinReferences creates instances, so each search starts with an empty list.
		/// </summary>
		ReferenceColumnsFinder(string subNodeAlias, string parentNodeAlias) {
			this.SubNodeAlias = subNodeAlias;
			this.ParentNodeAlias = parentNodeAlias;
		}
		object ICriteriaVisitor.Visit(BetweenOperator theOperator) {
			return null;
		}
		void ProcessBinary(BinaryOperator theOperator) {
			if(theOperator.OperatorType != BinaryOperatorType.Equal)
				return;
			QueryOperand leftOperand = theOperator.LeftOperand as QueryOperand;
			QueryOperand rightOperand = theOperator.RightOperand as QueryOperand;
			if(Object.ReferenceEquals(leftOperand, null) || Object.ReferenceEquals(rightOperand, null))
				return;
			// Pairs are normalised to parent column first. For example, sub.A = parent.B and
			// parent.B = sub.A both give (parent.B, sub.A). Equalities between two columns of the
			// same alias are ignored.
			if(SubNodeAlias == leftOperand.NodeAlias && ParentNodeAlias == rightOperand.NodeAlias)
				References.Add(new ReferenceElement(rightOperand, leftOperand));
			else if(ParentNodeAlias == leftOperand.NodeAlias && SubNodeAlias == rightOperand.NodeAlias)
				References.Add(new ReferenceElement(leftOperand, rightOperand));
		}
		object ICriteriaVisitor.Visit(BinaryOperator theOperator) {
			ProcessBinary(theOperator);
			return null;
		}
		object ICriteriaVisitor.Visit(UnaryOperator theOperator) {
			return null;
		}
		object ICriteriaVisitor.Visit(InOperator theOperator) {
			return null;
		}
		object ICriteriaVisitor.Visit(GroupOperator theOperator) {
			// A non-And group is dropped whole, because its equalities do not all have to hold.
			if(theOperator.OperatorType != GroupOperatorType.And)
				return null;
			int count = theOperator.Operands.Count;
			for(int i = 0; i < count; i++) {
				SearchAt(theOperator.Operands[i]);
			}
			return null;
		}
		object ICriteriaVisitor.Visit(OperandValue theOperand) {
			return null;
		}
		object ICriteriaVisitor.Visit(FunctionOperator theOperator) {
			return null;
		}
		object IQueryCriteriaVisitor.Visit(QueryOperand theOperand) {
			return null;
		}
		object IQueryCriteriaVisitor.Visit(QuerySubQueryContainer theOperand) {
			return null;
		}
		void SearchAt(CriteriaOperator criteria) {
			if(Object.ReferenceEquals(criteria, null))
				return;
			criteria.Accept(this);
		}
		public static ReferenceElement[] FindJoinReferences(JoinNode subNode, JoinNode parentNode) {
			ReferenceColumnsFinder finder = new ReferenceColumnsFinder(subNode.Alias, parentNode.Alias);
			finder.SearchAt(subNode.Condition);
			// Elements appear in the order their equalities occur in the condition.
			return (ReferenceElement[])finder.References.ToArray(typeof(ReferenceElement));
		}
	}
}
