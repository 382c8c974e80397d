/*
 * Keeps objects in an ArrayList. Once the list holds more than TerminalSize items and a position
 * is looked up, it adds a hash index from each object to its position, so later lookups skip the
 * linear scan. The index matches keys by reference only, hashing with each object's own
 * GetHashCode. Insert, RemoveAt and the indexer keep the index in step by rewriting the stored
 * position of every element after the change. Clear drops the index, and the next IndexOf past the
 * threshold rebuilds it.
 */
using System;
using System.Data.SqlClient;
using System.Collections;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
using BinaryOperator = DevExpress.Data.Filtering.BinaryOperator;
using GroupOperator = DevExpress.Data.Filtering.GroupOperator;
using InOperator = DevExpress.Data.Filtering.InOperator;
using UnaryOperator = DevExpress.Data.Filtering.UnaryOperator;
using FunctionOperator = DevExpress.Data.Filtering.FunctionOperator;
using BetweenOperator = DevExpress.Data.Filtering.BetweenOperator;
using AggregateOperand = DevExpress.Data.Filtering.AggregateOperand;
using OperandValue = DevExpress.Data.Filtering.OperandValue;
using ContainsOperator = DevExpress.Data.Filtering.ContainsOperator;
using OperandQuery = DevExpress.Data.Filtering.OperandQuery;
using OperandParameter = DevExpress.Data.Filtering.OperandParameter;
using OperandProperty = DevExpress.Data.Filtering.OperandProperty;
using GroupOperatorType = DevExpress.Data.Filtering.GroupOperatorType;
using BinaryOperatorType = DevExpress.Data.Filtering.BinaryOperatorType;
using UnaryOperatorType = DevExpress.Data.Filtering.UnaryOperatorType;
using FunctionOperatorType = DevExpress.Data.Filtering.FunctionOperatorType;
using CriteriaOperator = DevExpress.Data.Filtering.CriteriaOperator;
using CriteriaParameterType = DevExpress.Data.Filtering.Exceptions.CriteriaParameterType;
using IList=System.Collections.IList;
using System.Collections.Generic;
namespace DevExpress.Xpo.Helpers {
    using DevExpress.Xpo.Metadata;
    using DevExpress.Xpo.Metadata.Helpers;
    using DevExpress.Data.Filtering;
    using DevExpress.Data;
    public class ObjectList : IList {
        /// <summary>
        /// Threshold for building the index: a list of 128 items is still scanned, while one of 129
        /// gets indexed on the next IndexOf.
        /// </summary>
        public const int TerminalSize = 128;
        /// <summary>
        /// Null until IndexOf builds it; maps each element to its int position. While it is
        /// non-null every element must be a distinct non-null reference, because Hashtable.Add
        /// throws on a duplicate or null key.
        /// </summary>
        public IDictionary Index;
        public IList List;
        public ObjectList() : this(0){}
        public ObjectList(int suggestedSize) {
            List = new ArrayList(suggestedSize);
            Index = null;
        }
        /// <summary>
        /// Pre-sizes to the source count and appends each element in enumeration order.
        /// </summary>
        public ObjectList(ICollection fillBy) : this(fillBy.Count) {
            foreach(object o in fillBy)
                Add(o);
        }
        /// <summary>
        /// The returned position is the count before the append.
        /// </summary>
        public int Add(object value) {
            int res = Count;
            Insert(res, value);
            return res;
        }
        public void Clear() {
            List.Clear();
            Index = null;
        }
        public bool Contains(object value) {
            // Contains never builds the index; it only uses one that already exists.
            if(Index != null) return Index.Contains(value);
            return GetIndexOfByList(value)>=0;
        }
        /// <summary>
        /// Hashes with the object's own GetHashCode, so an object whose hash code changes while
        /// indexed can no longer be found.
        /// </summary>
        class DumbHashCodeProvider : IHashCodeProvider {
            public int GetHashCode(object obj) {
                return obj.GetHashCode();
            }
        }
        /// <summary>
        /// The Hashtable uses this only to test key equality: 0 for the same reference, -1
        /// otherwise. Two distinct objects that are Equals therefore get separate entries.
        /// </summary>
        class DumbRefEqualsComparer : IComparer {
            public int Compare(object x, object y) {
                if(Object.ReferenceEquals(x, y))
                    return 0;
                return -1;
            }
        }
        int GetIndexOfByIndex(object value) {
            // Null is checked first because the Hashtable indexer throws on a null key.
            if(value == null)
                return -1;
            object ind = Index[value];
            // A missing key reads as null from the Hashtable indexer.
            if(ind == null)
                return -1;
            return (int)ind;
        }
        int GetIndexOfByList(object value) {
            // List.IndexOf matches by Equals; the result counts only if that first match is the
            // very same reference, otherwise -1 is returned.
            int res = List.IndexOf(value);
            if(res < 0) return res;
            if(ReferenceEquals(List[res], value))
                return res;
            return -1;
        }
        public int IndexOf(object value) {
            // Builds the index on the first lookup past the threshold, storing the current
            // position of every element.
            if(Index == null && Count > TerminalSize) {
                Index = new Hashtable(Count, new DumbHashCodeProvider(), new DumbRefEqualsComparer());
                for(int ind = 0; ind < Count; ind++)
                    Index.Add(List[ind], ind);
            }
            if(Index != null) return GetIndexOfByIndex(value);
            else return GetIndexOfByList(value);
        }
        /// <summary>
        /// Rewrites positions from startIndex to the end. For example, inserting at 2 into a
        /// 200-item indexed list makes it 201 items and reassigns positions 3 through 200.
        /// </summary>
        void UpdateIndexes(int startIndex) {
            for(int ind = startIndex; ind < List.Count; ind++)
                Index[List[ind]] = ind;
        }
        public void Insert(int index, object value) {
            List.Insert(index, value);
            if(Index != null) {
                // The new item is registered at its slot, then every later item moves up by one.
                Index.Add(value, index);
                UpdateIndexes(index + 1);
            }
        }
        public bool IsFixedSize {
            get { return false; }
        }
        public bool IsReadOnly {
            get { return false; }
        }
        public void Remove(object value) {
            int i = IndexOf(value);
            if(i < 0) return;
            RemoveAt(i);
        }
        public void RemoveAt(int index) {
            // The element is read before removal so its index key can be dropped afterwards; later
            // items then shift down by one.
            object obj = this[index];
            List.RemoveAt(index);
            if(Index != null) {
                Index.Remove(obj);
                UpdateIndexes(index);
            }
        }
        public object this[int index]{
            get { return List[index]; }
            set {
                if(Index != null) {
                    // Swaps the old element's index entry for the new one at the same position; no
                    // other positions change.
                    object obj = this[index];
                    Index.Remove(obj);
                    Index.Add(value, index);
                }
                List[index] = value;
            }
        }
        public void CopyTo(Array array, int index) {
            List.CopyTo(array, index);
        }
        public int Count {
            get { return List.Count; }
        }
        public bool IsSynchronized {
            get { return false; }
        }
        public object SyncRoot {
            get { return this; }
        }
        public IEnumerator GetEnumerator() {
            return List.GetEnumerator();
        }
    }
}
