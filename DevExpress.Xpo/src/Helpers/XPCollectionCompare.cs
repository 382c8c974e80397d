/*
 * Builds a chain of comparers from sort columns and finds where an object belongs in a list kept
 * in that order. Each link compares one property value of two objects and passes ties to the next
 * link; the last link compares references. GetPos runs a binary search with such a chain.
 */
using System;
using System.ComponentModel;
using System.Collections;
using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;
using System.Globalization;
namespace DevExpress.Xpo.Helpers {
    public class XPCollectionCompare {
        public static IComparer CreateComparer(SortingCollection sortColumns, bool caseSensitive, PropertyDescriptorCollection props) {
            IComparer cmp = new ThisComparer();
            // Columns are wrapped from last to first, so the first column ends up outermost. For
            // [Name, Age] the chain is Name, then Age, then the reference test.
            for(int i = sortColumns.Count; i-- > 0; ) {
                SortProperty sort = sortColumns[i];
                PropertyDescriptor prop = props.Find(sort.PropertyName, false);
                // An unknown property name throws rather than being skipped.
                if(prop == null)
                    throw new DevExpress.Data.Filtering.Exceptions.InvalidPropertyPathException(Res.GetString("MetaData_IncorrectPath", props.ToString(), sort.PropertyName));
                // The choice uses the declared property type. Strings compare culture-aware,
                // IComparable types use Comparer.Default, and all others compare by hash code.
                if(typeof(string) == prop.PropertyType) {
                    if(!caseSensitive) {
                        cmp = new StringInSensitiveComparer(prop, cmp, sort.Direction);
                    } else {
                        cmp = new StringComparer(prop, cmp, sort.Direction);
                    }
                } else {
                    if(!typeof(IComparable).IsAssignableFrom(prop.PropertyType)) {
                        cmp = new HashComparer(prop, cmp, sort.Direction);
                    } else {
                        cmp = new DefaultComparer(prop, cmp, sort.Direction);
                    }
                }
            }
            return cmp;
        }
        /// <summary>
        /// Lower-bound binary search over a list already sorted by cmp. It returns the first
        /// position whose element does not compare less than obj, Count if there is none, or 0 for
        /// an empty list. For keys [1,3,5,7,9] and 6, it probes 5 (begin becomes 3), then 9, then
        /// 7, and returns 3.
        /// </summary>
        public static int GetPos(IComparer cmp, object obj, IList objects) {
            int begin = 0;
            for(int n = objects.Count; n > 0;) {
                // n is the size of the remaining range; bit keeps the odd element, so a step past
                // the middle skips n + bit items.
                int bit = n & 1;
                n >>= 1;
                if(cmp.Compare(objects[begin + n], obj) < 0) begin += n + bit;
            }
            return begin;
        }
        /// <summary>
        /// Ends every chain, returning 0 only for the same reference and 1 otherwise. In GetPos the
        /// list element is the first argument, so an element with all keys equal counts as greater
        /// and the new object lands before its equal-key neighbours.
        /// </summary>
        class ThisComparer : IComparer {
            public int Compare(object a, object b) {
                if(object.ReferenceEquals(a, b))
                    return 0;
                return 1;
            }
        }
        abstract class BaseComparer : IComparer {
            PropertyDescriptor pd;
            IComparer next;
            DevExpress.Xpo.DB.SortingDirection dir;
            protected abstract int Compare(object a, object b);
            public BaseComparer(PropertyDescriptor pd, IComparer next, DevExpress.Xpo.DB.SortingDirection dir) {
                this.pd = pd;
                this.next = next;
                this.dir = dir;
            }
            /// <summary>
            /// On a tie, the next link compares the whole objects. Only this link's own result is
            /// negated for a descending direction; the next link's result is not.
            /// </summary>
            int IComparer.Compare(object a, object b) {
                int res = Compare(pd.GetValue(a), pd.GetValue(b));
                if(res == 0)
                    return next.Compare(a, b);
                if(dir != DevExpress.Xpo.DB.SortingDirection.Ascending)
                    return -res;
                return res;
            }
        }
        sealed class DefaultComparer : BaseComparer {
            public DefaultComparer(PropertyDescriptor pd, IComparer next, DevExpress.Xpo.DB.SortingDirection dir)
                : base(pd, next, dir) { 
            }
            protected override int Compare(object a, object b) {
                // Comparer.Default orders null before any value.
                return Comparer.Default.Compare(a, b);
            }
        }
        sealed class HashComparer : BaseComparer {
            public HashComparer(PropertyDescriptor pd, IComparer next, DevExpress.Xpo.DB.SortingDirection dir) : base(pd, next, dir) { }
            protected override int Compare(object a, object b) {
                // Orders by hash code with null first, so the order is consistent only while hash
                // codes stay the same.
                return Comparer.Default.Compare(a != null ? (object)a.GetHashCode() : null, b != null ? (object)b.GetHashCode() : null);
            }
        }
        sealed class StringInSensitiveComparer : BaseComparer {
            CompareInfo info;
            public StringInSensitiveComparer(PropertyDescriptor pd, IComparer next, DevExpress.Xpo.DB.SortingDirection dir) : base(pd, next, dir) {
                // The current culture is captured at construction, so later culture changes do not
                // affect an existing comparer.
                this.info = CultureInfo.CurrentCulture.CompareInfo;
            }
            protected override int Compare(object a, object b) {
                return info.Compare((string)a, (string)b, CompareOptions.IgnoreCase);
            }
        }
        sealed class StringComparer : BaseComparer {
            CompareInfo info;
            public StringComparer(PropertyDescriptor pd, IComparer next, DevExpress.Xpo.DB.SortingDirection dir) : base(pd, next, dir) {
                this.info = CultureInfo.CurrentCulture.CompareInfo;
            }
            protected override int Compare(object a, object b) {
                return info.Compare((string)a, (string)b, CompareOptions.None);
            }
        }
    }
}
