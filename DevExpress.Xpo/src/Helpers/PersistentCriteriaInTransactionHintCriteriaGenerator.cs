/*
 * Rewrites a persistent criteria into a copy for one class, marking as indeterminate every
 * property reference whose resolution passes through a class in the given changed set. Property
 * paths and values are cloned, and the base visitor rebuilds the operators and passes
 * indeterminate parts upward. Aggregates are handled by a new instance over the collection's
 * levels that shares the same changed set.
 */
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Xpo.Generators;
using System.Collections;
using System.Diagnostics;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
namespace DevExpress.Xpo.Helpers
{
    public class PersistentCriteriaInTransactionHintCriteriaGenerator : UnknownCriteriaEleminatorBase {
        /// <summary>
        /// A tested class counts as changed when any class here is assignable to it, which includes
        /// the class itself and its descendants.
        /// </summary>
        readonly ICollection ChangedClassInfos;
        PersistentCriteriaInTransactionHintCriteriaGenerator(XPClassInfo[] upLevels, ICollection changedClassInfos)
            : base(upLevels) {
            ChangedClassInfos = changedClassInfos;
        }
        protected override ExpandedCriteriaHolder ProcessInContext(XPClassInfo[] upLevels, CriteriaOperator operand) {
            return new PersistentCriteriaInTransactionHintCriteriaGenerator(upLevels, ChangedClassInfos).Process(operand);
        }
        bool IsClassInfoChanged(XPClassInfo testClassInfo) {
            foreach(XPClassInfo ci in ChangedClassInfos) {
                if(ci.IsAssignableTo(testClassInfo)) return true;
            }
            return false;
        }
        protected override object Visit(OperandProperty theOperand) {
            // Inside an aggregate (more than one level), a property of a changed class at depth 0
            // is indeterminate as a whole.
            if(UpLevelsClassInfos.Length > 1) {
                if(IsClassInfoChanged(UpLevelsClassInfos[0])) {
                    return ExpandedCriteriaHolder.Indeterminate(theOperand);
                }
            }
            EvaluatorProperty evalProp = EvaluatorProperty.Create(theOperand);
            MemberInfoCollection mic = new MemberInfoCollection(UpLevelsClassInfos[evalProp.UpDepth], evalProp.PropertyPath);
            // Only the reference hops are checked, not the last member. For Customer.Address.City,
            // the types reached through Customer and Address are tested, but City is not.
            for(int i = 0; i < mic.Count - 1; i++) {
                if(IsClassInfoChanged(mic[i].ReferenceType)) {
                    return ExpandedCriteriaHolder.Indeterminate(theOperand);
                }
            }
            return new ExpandedCriteriaHolder((CriteriaOperator)theOperand.Clone());
        }
        protected override object Visit(OperandValue theOperand) {
            return new ExpandedCriteriaHolder((CriteriaOperator)theOperand.Clone());
        }
        /// <summary>
        /// Starts with objType as the only level.
        /// </summary>
        public static CriteriaOperator GetHintCriteria(XPClassInfo objType, ICollection touchedClasses, CriteriaOperator pc) {
            return new PersistentCriteriaInTransactionHintCriteriaGenerator(new XPClassInfo[] {objType}, touchedClasses).Process(pc).ExpandedCriteria;
        }
    }
}
