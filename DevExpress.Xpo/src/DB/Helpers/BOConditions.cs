/*
 * Supports in-memory sorting and grouping of evaluated objects. SortingComparer orders two objects
 * by evaluating the sort expressions in turn, stopping at the first one whose values differ.
 * InMemoryGroup is a key built from a group's evaluated values, so that equal value tuples match
 * in hash-based collections. InMemoryGroupDescriptor lets expressions run against a group that is
 * given as an IList of rows. Property and nested lookups read the first row, while an empty
 * collection name yields contexts over every row.
 */
using System;

using DevExpress.Xpo;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using System.Collections.Generic;
using System.Collections;

namespace DevExpress.Xpo.DB.Helpers {
    public class SortingComparer : System.Collections.IComparer {
        ExpressionEvaluator[] evaluators;
        QuerySortingCollection operands;
        public SortingComparer(ExpressionEvaluator[] sortingEvaluators, QuerySortingCollection operands) {
            evaluators = sortingEvaluators;
            this.operands = operands;
        }
        /// <summary>
        /// Evaluators and operands are indexed in parallel, so operands needs at least as many
        /// entries as evaluators. With keys (Name ascending, Age descending), two rows with the
        /// same Name fall through to Age, and that result is negated. If every key ties, the result
        /// is 0.
        /// </summary>
        int System.Collections.IComparer.Compare(object x, object y) {
            int evaluatorCount = evaluators.Length;
            for(int i = 0; i < evaluatorCount; ++i) {
                ExpressionEvaluator ev = evaluators[i];
                object valueX = ev.Evaluate(x);
                object valueY = ev.Evaluate(y);
                // Comparer.Default orders null before any non-null value.
                int compareResult = Comparer.Default.Compare(valueX, valueY);
                if(compareResult != 0) {
                    if(operands[i].Direction != SortingDirection.Ascending)
                        return -compareResult;
                    else
                        return compareResult;
                }
            }
            return 0;
        }
    }

    public class InMemoryGroup {
        public readonly object[] GroupValues;
        public InMemoryGroup(object[] groupValues) {
            this.GroupValues = groupValues;
        }
        public override bool Equals(object obj) {
            InMemoryGroup compareTo = obj as InMemoryGroup;
            if(compareTo == null)
                return false;
            if(GroupValues.Length != compareTo.GroupValues.Length)
                return false;
            for(int i = 0; i < GroupValues.Length; ++i) {
                if(!object.Equals(GroupValues[i], compareTo.GroupValues[i]))
                    return false;
            }
            return true;
        }
        /// <summary>
        /// XORs the hashes of the non-null values, so nulls add nothing and order is ignored. (a,
        /// null) and (null, a) hash alike but are not Equal. Equal groups still always share a
        /// hash.
        /// </summary>
        public override int GetHashCode() {
            int result = 0;
            foreach(object o in GroupValues) {
                if(o != null)
                    result ^= o.GetHashCode();
            }
            return result;
        }
    }

    public class InMemoryGroupDescriptor : EvaluatorContextDescriptor {
        public readonly EvaluatorContextDescriptor InnerDescriptor;
        public InMemoryGroupDescriptor(EvaluatorContextDescriptor innerDescriptor) {
            this.InnerDescriptor = innerDescriptor;
        }
        /// <summary>
        /// The source must be an IList, and its first row stands for the whole group. A null or
        /// empty list yields null, which the lookups below return as null.
        /// </summary>
        private object GetInnerSource(object outerSource) {
            if(outerSource == null)
                return null;
            IList l = (IList)outerSource;
            if(l.Count == 0)
                return null;
            return l[0];
        }
        public override object GetPropertyValue(object source, DevExpress.Data.Filtering.Helpers.EvaluatorProperty propertyPath) {
            object innerSource = GetInnerSource(source);
            if(innerSource == null)
                return null;
            return InnerDescriptor.GetPropertyValue(innerSource, propertyPath);
        }
        public override DevExpress.Data.Filtering.Helpers.EvaluatorContext GetNestedContext(object source, string propertyPath) {
            object innerSource = GetInnerSource(source);
            if(innerSource == null)
                return null;
            return InnerDescriptor.GetNestedContext(innerSource, propertyPath);
        }
        public override IEnumerable GetCollectionContexts(object source, string collectionName) {
            if(collectionName != "") {
                object innerSource = GetInnerSource(source);
                if(innerSource == null)
                    return null;
                return InnerDescriptor.GetCollectionContexts(innerSource, collectionName);
            }
            // An empty collection name addresses the group's own rows rather than a collection on
            // the first row.
            return new CollectionContexts(InnerDescriptor, (IList)source);
        }
    }
}
