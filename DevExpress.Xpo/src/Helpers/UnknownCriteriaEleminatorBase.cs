/*
 * Rebuilds a criteria tree bottom-up. Each Visit returns an ExpandedCriteriaHolder holding a
 * copied criteria, a constant True or False, or an indeterminate result whose cause needs
 * post-processing. Derived classes decide which leaves are indeterminate, and the operators here
 * pass that state upward, folding constants in groups, Not and aggregates. The underNot field
 * tracks the parity of enclosing Not operators, so groups and In lists know whether a partly known
 * result may be kept. Aggregate subexpressions go to ProcessInContext with the collection's
 * levels.
 */
using System;
using System.Diagnostics;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
namespace DevExpress.Xpo.Helpers
{
    public abstract class UnknownCriteriaEleminatorBase : StronglyTypedCriteriaVisitorBase
    {
        /// <summary>
        /// True while an odd number of Not operators enclose the node being visited; it is flipped
        /// and restored around each Not.
        /// </summary>
        bool underNot = false;
        protected UnknownCriteriaEleminatorBase(XPClassInfo[] upLevelsClassInfo) : base(upLevelsClassInfo) {
        }
        protected sealed override object Visit(AggregateOperand theOperand) {
            ExpandedCriteriaHolder expandedCollectionProperty = this.Process(theOperand.CollectionProperty);
            // The parts are processed in order: collection, expression, condition. Any unresolved
            // part makes the whole aggregate indeterminate.
            if(expandedCollectionProperty.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedCollectionProperty.PostProcessingCause);
            // The collection part is expected to expand to a property; the cast throws otherwise.
            OperandProperty collectionProperty = (OperandProperty)expandedCollectionProperty.ExpandedCriteria;
            XPClassInfo[] upLevels = this.GetUpLevels(collectionProperty);
            ExpandedCriteriaHolder expandedAggregatedExpression = this.ProcessInContext(upLevels, theOperand.AggregatedExpression);
            if(expandedAggregatedExpression.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedAggregatedExpression.PostProcessingCause);
            ExpandedCriteriaHolder expandedCondition = this.ProcessInContext(upLevels, theOperand.Condition);
            if(expandedCondition.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedCondition.PostProcessingCause);
            // A condition known to be false selects no elements, so the aggregate folds to a
            // constant.
            if(expandedCondition.IsFalse) {
                return GetFalseConditionAggregate(theOperand.AggregateType);
            }
            CriteriaOperator expandedResult = new AggregateOperand(collectionProperty, expandedAggregatedExpression.ExpandedCriteria, theOperand.AggregateType, expandedCondition.ExpandedCriteria);
            return new ExpandedCriteriaHolder(expandedResult);
        }
        /// <summary>
        /// Results over an empty set: Exists is false, Count is 0, and every other aggregate type
        /// becomes a null value.
        /// </summary>
        ExpandedCriteriaHolder GetFalseConditionAggregate(Aggregate aggregate) {
            switch(aggregate) {
            case Aggregate.Exists:
                return ExpandedCriteriaHolder.False;
            case Aggregate.Count:
                return new ExpandedCriteriaHolder(new OperandValue(0));
            default:
                return new ExpandedCriteriaHolder(new OperandValue(null));
            }
        }
        protected sealed override object Visit(FunctionOperator theOperator) {
            // Arguments are rebuilt in order, and any indeterminate argument makes the whole
            // function call indeterminate.
            FunctionOperator expandedResult = new FunctionOperator(theOperator.OperatorType);
            foreach(CriteriaOperator op in theOperator.Operands) {
                ExpandedCriteriaHolder expandedOperand = this.Process(op);
                if(expandedOperand.RequiresPostProcessing)
                    return ExpandedCriteriaHolder.Indeterminate(expandedOperand.PostProcessingCause);
                expandedResult.Operands.Add(expandedOperand.ExpandedCriteria);
            }
            return new ExpandedCriteriaHolder(expandedResult);
        }
        protected sealed override object Visit(GroupOperator theOperator) {
            // nonNullCount counts operands that are not false, including true ones;
            // hasFalseOperand records that a false operand was dropped.
            bool hasFalseOperand = false;
            int nonNullCount = 0;
            CriteriaOperator expandResult = null;
            string indeterminateResultCause = null;
            foreach(CriteriaOperator op in theOperator.Operands) {
                if(!object.ReferenceEquals(op, null)) {
                    ExpandedCriteriaHolder expandedOperand = this.Process(op);
                    if(expandedOperand.RequiresPostProcessing) {
                        indeterminateResultCause = expandedOperand.PostProcessingCause;
                    }
                    // A false operand ends an And as False and is simply dropped from an Or.
                    if(expandedOperand.IsFalse) {
                        hasFalseOperand = true;
                        if(theOperator.OperatorType == GroupOperatorType.And)
                            return ExpandedCriteriaHolder.False;
                        continue;
                    }
                    ++nonNullCount;
                    // A definite true ends an Or as True and is dropped from an And. A true that
                    // still needs post-processing is dropped without ending anything, and its
                    // cause is already recorded.
                    if(expandedOperand.IsTrue) {
                        if(expandedOperand.RequiresPostProcessing)
                            continue;
                        if(theOperator.OperatorType == GroupOperatorType.Or)
                            return ExpandedCriteriaHolder.True;
                        continue;
                    }
                    expandResult = DevExpress.Data.Filtering.GroupOperator.Combine(theOperator.OperatorType, expandResult, expandedOperand.ExpandedCriteria);
                }
            }
            // Example: for an Or of two false operands, both are dropped, nonNullCount stays 0 and
            // the result is False.
            if(hasFalseOperand && nonNullCount == 0)
                return ExpandedCriteriaHolder.False;
            // An Or outside Not, or an And under Not, with several operands and an unknown part is
            // indeterminate as a whole, because its known operands alone would narrow it. An And
            // keeps its known operands, which must all hold, and carries the cause; And(A,
            // unknown) yields A with the cause.
            if(nonNullCount > 1 && indeterminateResultCause != null && theOperator.OperatorType == (underNot ? GroupOperatorType.And : GroupOperatorType.Or))
                return ExpandedCriteriaHolder.Indeterminate(indeterminateResultCause);
            return new ExpandedCriteriaHolder(expandResult, indeterminateResultCause);
        }
        protected sealed override object Visit(InOperator theOperator) {
            ExpandedCriteriaHolder expandedLeftOperand = this.Process(theOperator.LeftOperand);
            if(expandedLeftOperand.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedLeftOperand.PostProcessingCause);
            InOperator expandedResult = new InOperator(expandedLeftOperand.ExpandedCriteria);
            string indeterminateResultCause = null;
            // Outside Not, one unknown list item makes the In indeterminate; under Not the item is
            // still added and its cause kept.
            foreach(CriteriaOperator op in theOperator.Operands) {
                ExpandedCriteriaHolder expandedOperand = this.Process(op);
                if(expandedOperand.RequiresPostProcessing) {
                    indeterminateResultCause = expandedOperand.PostProcessingCause;
                    if(!underNot) return ExpandedCriteriaHolder.Indeterminate(indeterminateResultCause);
                }
                expandedResult.Operands.Add(expandedOperand.ExpandedCriteria);
            }
            if(indeterminateResultCause != null && expandedResult.Operands.Count == 0)
                return ExpandedCriteriaHolder.Indeterminate(indeterminateResultCause);
            return new ExpandedCriteriaHolder(expandedResult, indeterminateResultCause);
        }
        protected sealed override object Visit(UnaryOperator theOperator) {
            if(theOperator.OperatorType == UnaryOperatorType.Not) {
                // Flips the Not parity for the operand; the finally block restores it even if
                // processing throws.
                underNot = !underNot;
                try {
                    ExpandedCriteriaHolder expand = Process(theOperator.Operand);
                    // A true that needs post-processing cannot become a definite False, so it
                    // stays indeterminate; definite constants simply swap.
                    if(expand.IsTrue) {
                        if(expand.RequiresPostProcessing)
                            return ExpandedCriteriaHolder.Indeterminate(expand.PostProcessingCause);
                        return ExpandedCriteriaHolder.False;
                    }else if(expand.IsFalse)
                        return ExpandedCriteriaHolder.True;
                    // Otherwise the expanded operand is negated and any cause is kept.
                    return new ExpandedCriteriaHolder(expand.ExpandedCriteria.Not(), expand.PostProcessingCause);
                }
                finally {
                    underNot = !underNot;
                }
            }else{
                // Any other unary operator is indeterminate when its operand is.
                ExpandedCriteriaHolder expandedOperand = this.Process(theOperator.Operand);
                if(expandedOperand.RequiresPostProcessing)
                    return ExpandedCriteriaHolder.Indeterminate(expandedOperand.PostProcessingCause);
                UnaryOperator expandedResult = new UnaryOperator(theOperator.OperatorType, expandedOperand.ExpandedCriteria);
                return new ExpandedCriteriaHolder(expandedResult);
            }
        }
        protected sealed override object Visit(BinaryOperator theOperator) {
            ExpandedCriteriaHolder expandedLeftOperand = this.Process(theOperator.LeftOperand);
            if(expandedLeftOperand.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedLeftOperand.PostProcessingCause);
            ExpandedCriteriaHolder expandedRightOperand = this.Process(theOperator.RightOperand);
            if(expandedRightOperand.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedRightOperand.PostProcessingCause);
            BinaryOperator expandedResult = new BinaryOperator(expandedLeftOperand.ExpandedCriteria, expandedRightOperand.ExpandedCriteria, theOperator.OperatorType);
            // A side that expanded to a null criteria throws rather than building a comparison
            // with a missing operand.
            if(Object.ReferenceEquals(expandedResult.LeftOperand, null))
                throw new ArgumentNullException("result.LeftOperand", Res.GetString("Generator_OneOfBinaryOperatorsOperandsIsNull"));
            if(Object.ReferenceEquals(expandedResult.RightOperand, null))
                throw new ArgumentNullException("result.RightOperand", Res.GetString("Generator_OneOfBinaryOperatorsOperandsIsNull"));
            return new ExpandedCriteriaHolder(expandedResult);
        }
        protected sealed override object Visit(BetweenOperator theOperator) {
            // Test, begin and end are processed in order, and any unknown part makes the Between
            // indeterminate.
            ExpandedCriteriaHolder expandedTestExpression = this.Process(theOperator.TestExpression);
            if(expandedTestExpression.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedTestExpression.PostProcessingCause);
            ExpandedCriteriaHolder expandedBeginExpression = this.Process(theOperator.BeginExpression);
            if(expandedBeginExpression.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedBeginExpression.PostProcessingCause);
            ExpandedCriteriaHolder expandedEndExpression = this.Process(theOperator.EndExpression);
            if(expandedEndExpression.RequiresPostProcessing)
                return ExpandedCriteriaHolder.Indeterminate(expandedEndExpression.PostProcessingCause);
            CriteriaOperator expandedResult = new BetweenOperator(expandedTestExpression.ExpandedCriteria, expandedBeginExpression.ExpandedCriteria, expandedEndExpression.ExpandedCriteria);
            return new ExpandedCriteriaHolder(expandedResult);
        }
        /// <summary>
        /// A missing criteria counts as True, meaning no restriction, for example an aggregate with
        /// no condition.
        /// </summary>
        protected ExpandedCriteriaHolder Process(CriteriaOperator operand) {
            return object.ReferenceEquals(operand, null)
                ? ExpandedCriteriaHolder.True
                : (ExpandedCriteriaHolder)operand.Accept(this);
        }
        /// <summary>
        /// Derived classes process the operand with a visitor over the given levels; aggregates
        /// call this for their expression and condition.
        /// </summary>
        protected abstract ExpandedCriteriaHolder ProcessInContext(XPClassInfo[] upLevels, CriteriaOperator operand);
    }
}
