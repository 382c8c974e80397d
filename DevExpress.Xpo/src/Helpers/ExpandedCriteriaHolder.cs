/*
 * Pairs a filter criteria with an optional reason string that marks it as needing post-processing.
 * A null criteria stands for a condition that always holds, and the shared False instance stands
 * for one that never holds.
 */
using System;
using DevExpress.Data.Filtering;

namespace DevExpress.Xpo.Helpers {
    public class ExpandedCriteriaHolder {
        public readonly CriteriaOperator ExpandedCriteria;
        public readonly string PostProcessingCause;
        /// <summary>
        /// Any non-null cause sets this, even an empty string.
        /// </summary>
        public bool RequiresPostProcessing {
            get {
                return PostProcessingCause != null;
            }
        }
        public ExpandedCriteriaHolder(CriteriaOperator expandedCriteria)
            : this(expandedCriteria, null) {
        }
        public ExpandedCriteriaHolder(CriteriaOperator expandedCriteria, string postProcessingCause) {
            this.ExpandedCriteria = expandedCriteria;
            this.PostProcessingCause = postProcessingCause;
        }
        /// <summary>
        /// Indeterminate holders also carry null criteria, so this is true for them too; check
        /// RequiresPostProcessing to tell them apart.
        /// </summary>
        public bool IsTrue { get { return object.ReferenceEquals(ExpandedCriteria, null); } }
        public bool IsFalse { get { return Object.Equals(ExpandedCriteria, False.ExpandedCriteria); } }
        public static ExpandedCriteriaHolder Indeterminate(string causeProperty) {
            return new ExpandedCriteriaHolder(null, causeProperty);
        }
        public static ExpandedCriteriaHolder Indeterminate(OperandProperty indeterminateProperty) {
            // An unnamed property still gives a non-null cause, so the holder still requires
            // post-processing.
            return Indeterminate(indeterminateProperty.PropertyName ?? string.Empty);
        }
        public static readonly ExpandedCriteriaHolder True = new ExpandedCriteriaHolder(null);
        /// <summary>
        /// Compares two unequal constants, so the criteria can never match.
        /// </summary>
        public static readonly ExpandedCriteriaHolder False = new ExpandedCriteriaHolder(new OperandValue(1) == new OperandValue(2)); 
    }
}
