/*
 * Rebuilds a criteria tree so that each constant value the nested unit of work's dictionary
 * recognizes as a persistent class replaces itself with the matching object from the parent
 * session. The static entry point binds one visitor to a nested unit of work and calls Process,
 * which dispatches each node through Accept back into the matching Visit method. Composite
 * operators are rebuilt from their processed children rather than edited in place. Property
 * references pass through as they are, and null subtrees stay null.
 */
using System.Collections.Generic;
using DevExpress.Data.Filtering;

namespace DevExpress.Xpo.Helpers {
	public class ParentCriteriaGenerator : IClientCriteriaVisitor, ICriteriaVisitor {
		protected readonly NestedUnitOfWork NUOW;
		protected ParentCriteriaGenerator(NestedUnitOfWork nuow) {
			NUOW = nuow;
		}
		#region IClientCriteriaVisitor Members
		object IClientCriteriaVisitor.Visit(OperandProperty theOperand) {
			return theOperand;
		}
		object IClientCriteriaVisitor.Visit(AggregateOperand theOperand) {
			return new AggregateOperand(theOperand.CollectionProperty, Process(theOperand.AggregatedExpression), theOperand.AggregateType, Process(theOperand.Condition));
		}
		#endregion
		#region ICriteriaVisitor Members
		object ICriteriaVisitor.Visit(FunctionOperator theOperator) {
			// Starts with no operands and appends each processed operand in turn, so the original
			// operand order is kept.
			FunctionOperator op = new FunctionOperator(theOperator.OperatorType, new CriteriaOperator[0]);
			foreach (CriteriaOperator operand in theOperator.Operands) {
				op.Operands.Add(Process(operand));
			}
			return op;
		}
		object ICriteriaVisitor.Visit(OperandValue theOperand) {
			// A value for which the dictionary returns no class info is returned as the same node,
			// unchanged.
			if(NUOW.Dictionary.QueryClassInfo(theOperand.Value) == null) return theOperand;
			return new OperandValue(NUOW.GetParentObject(theOperand.Value));
		}
		object ICriteriaVisitor.Visit(GroupOperator theOperator) {
			// Folds the processed operands left to right, starting from null. A group with no
			// operands therefore yields null.
			CriteriaOperator fo = null;
			foreach(CriteriaOperator cs in theOperator.Operands) {
				fo = GroupOperator.Combine(theOperator.OperatorType, fo, Process(cs));
			}
			return fo;
		}
		object ICriteriaVisitor.Visit(InOperator theOperator) {
			InOperator ifo = new InOperator();
			ifo.LeftOperand = Process(theOperator.LeftOperand);
			foreach(CriteriaOperator cs in theOperator.Operands) {
				ifo.Operands.Add(Process(cs));
			}
			return ifo;
		}
		object ICriteriaVisitor.Visit(UnaryOperator theOperator) {
			return new UnaryOperator(theOperator.OperatorType, Process(theOperator.Operand));
		}
		object ICriteriaVisitor.Visit(BinaryOperator theOperator) {
			return new BinaryOperator(Process(theOperator.LeftOperand), Process(theOperator.RightOperand), theOperator.OperatorType);
		}
		object ICriteriaVisitor.Visit(BetweenOperator theOperator) {
			return new BetweenOperator(Process(theOperator.TestExpression), Process(theOperator.BeginExpression), Process(theOperator.EndExpression));
		}
		#endregion
		/// <summary>
		/// This null check lets optional parts, such as an aggregate's missing condition, pass
		/// through without calling Accept on null.
		/// </summary>
		CriteriaOperator Process(CriteriaOperator op) {
			if(ReferenceEquals(op, null)) return null;
			return (CriteriaOperator)op.Accept(this);
		}
		public static CriteriaOperator GetNestedCriteria(NestedUnitOfWork nuow, CriteriaOperator op) {
			return new ParentCriteriaGenerator(nuow).Process(op);
		}
	}
}
