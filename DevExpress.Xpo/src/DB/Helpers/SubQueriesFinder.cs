/*
 * Collects the join nodes of every subquery container found in a criteria, a list of criteria, or
 * the properties of sort columns. Each entry point creates a new finder, walks every operand
 * recursively while skipping nulls, and appends each container's node to a single result
 * collection in the order met. Duplicates are kept. A container's aggregate property is searched,
 * but its node's own condition is not.
 */
using System;
using System.Collections;
using DevExpress.Xpo;
using DevExpress.Xpo.DB;
using DevExpress.Data.Filtering;
namespace DevExpress.Xpo.DB.Helpers {
	public class SubQueriesFinder : IQueryCriteriaVisitor {
		JoinNodeCollection result;
		/// <summary>
		/// Private, so each static entry point gets its own empty result.
		/// </summary>
		SubQueriesFinder() {
			result = new JoinNodeCollection();
		}
		public static JoinNodeCollection FindSubQueries(CriteriaOperator criteria) {
			SubQueriesFinder finder = new SubQueriesFinder();
			finder.Process(criteria);
			return finder.result;
		}
		public static JoinNodeCollection FindSubQueries(CriteriaOperatorCollection criterias) {
			SubQueriesFinder finder = new SubQueriesFinder();
			foreach(CriteriaOperator op in criterias) {
				finder.Process(op);
			}
			return finder.result;
		}
		public static JoinNodeCollection FindSubQueries(QuerySortingCollection sortings) {
			SubQueriesFinder finder = new SubQueriesFinder();
			foreach(SortingColumn sort in sortings) {
				finder.Process(sort.Property);
			}
			return finder.result;
		}
		void Process(CriteriaOperator criteria) {
			if(Object.ReferenceEquals(criteria, null))
				return;
			criteria.Accept(this);
		}
		/// <summary>
		/// A null operand list is treated as empty.
		/// </summary>
		void Process(IEnumerable criterias) {
			if(criterias == null)
				return;
			foreach(CriteriaOperator op in criterias)
				Process(op);
		}
		object ICriteriaVisitor.Visit(BetweenOperator theOperator) {
			Process(theOperator.TestExpression);
			Process(theOperator.BeginExpression);
			Process(theOperator.EndExpression);
			return null;
		}
		object ICriteriaVisitor.Visit(BinaryOperator theOperator) {
			Process(theOperator.LeftOperand);
			Process(theOperator.RightOperand);			
			return null;
		}
		object ICriteriaVisitor.Visit(UnaryOperator theOperator) {
			Process(theOperator.Operand);
			return null;
		}
		object ICriteriaVisitor.Visit(InOperator theOperator) {
			Process(theOperator.LeftOperand);
			Process(theOperator.Operands);
			return null;
		}
		object ICriteriaVisitor.Visit(GroupOperator theOperator) {
			Process(theOperator.Operands);
			return null;
		}
		object ICriteriaVisitor.Visit(OperandValue theOperand) {
			return null;
		}
		object ICriteriaVisitor.Visit(FunctionOperator theOperator) {
			Process(theOperator.Operands);
			return null;
		}
		object IQueryCriteriaVisitor.Visit(QueryOperand theOperand) {
			return null;
		}
		object IQueryCriteriaVisitor.Visit(QuerySubQueryContainer theOperand) {
			// The aggregate property is searched first, so subqueries nested in it are added
			// before this container's node. A container without a node adds nothing itself.
			Process(theOperand.AggregateProperty);
			if(theOperand.Node != null)
				result.Add(theOperand.Node);		   
			return null;
		}
	}
}
