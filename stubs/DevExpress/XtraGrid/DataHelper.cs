// Stand-in for DevExpress WinForms data binding: shared helper of the grid, tree, vertical grid and report
// stand-ins. Reads a bound list (IList, IListSource, ITypedList, IEnumerable) and resolves dotted member
// paths such as "EXIF.Model" on its records by reflection.
using System;
using System.Collections;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;

namespace DevExpress.XtraGrid
{
    internal static class DataHelper
    {
        /// <summary>The rows of a data source, or null when there is none.</summary>
        public static IList GetList(object dataSource)
        {
            if (dataSource == null) return null;
            if (dataSource is IListSource ls) return ls.GetList();
            if (dataSource is IList list) return list;
            if (dataSource is IEnumerable en)
            {
                var a = new ArrayList();
                foreach (object o in en) a.Add(o);
                return a;
            }
            return new ArrayList { dataSource };
        }

        static PropertyDescriptor FindDescriptor(object obj, string name)
        {
            PropertyDescriptorCollection props = obj is ICustomTypeDescriptor ctd ? ctd.GetProperties() : TypeDescriptor.GetProperties(obj);
            return props.Find(name, true);
        }

        static MemberInfo FindMember(Type t, string name)
        {
            const BindingFlags f = BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase | BindingFlags.FlattenHierarchy;
            PropertyInfo p = null;
            try { p = t.GetProperty(name, f); } catch (AmbiguousMatchException) { p = t.GetProperty(name); }
            if (p != null && p.GetIndexParameters().Length == 0) return p;
            return t.GetField(name, f);
        }

        static object GetMember(object obj, string name)
        {
            if (obj == null || obj == DBNull.Value) return null;
            if (obj is System.Data.DataRowView drv) return drv.Row.Table.Columns.Contains(name) ? drv[name] : null;
            if (obj is System.Data.DataRow dr) return dr.Table.Columns.Contains(name) ? dr[name] : null;
            PropertyDescriptor pd = FindDescriptor(obj, name);
            if (pd != null) return pd.GetValue(obj);
            MemberInfo m = FindMember(obj.GetType(), name);
            if (m is PropertyInfo pi) return pi.GetValue(obj, null);
            if (m is FieldInfo fi) return fi.GetValue(obj);
            return null;
        }

        /// <summary>Value of a dotted path on a record; null where any step is missing or null.</summary>
        public static object GetValue(object record, string path)
        {
            if (record == null || string.IsNullOrEmpty(path)) return null;
            object cur = record;
            foreach (string part in path.Split('.'))
            {
                cur = GetMember(cur, part);
                if (cur == null || cur == DBNull.Value) return null;
            }
            return cur;
        }

        /// <summary>Whether the last member of the path can be written.</summary>
        public static bool CanWrite(Type recordType, string path)
        {
            if (recordType == null || string.IsNullOrEmpty(path)) return false;
            Type t = recordType;
            string[] parts = path.Split('.');
            for (int i = 0; i < parts.Length; i++)
            {
                MemberInfo m = FindMember(t, parts[i]);
                if (m == null) return false;
                if (i == parts.Length - 1)
                    return m is FieldInfo || ((PropertyInfo)m).CanWrite;
                t = m is PropertyInfo pi ? pi.PropertyType : ((FieldInfo)m).FieldType;
            }
            return false;
        }

        /// <summary>Declared type of a dotted path on a record type, or null when unknown.</summary>
        public static Type GetPathType(Type recordType, string path)
        {
            if (recordType == null || string.IsNullOrEmpty(path)) return null;
            Type t = recordType;
            foreach (string part in path.Split('.'))
            {
                MemberInfo m = FindMember(t, part);
                if (m == null) return null;
                t = m is PropertyInfo pi ? pi.PropertyType : ((FieldInfo)m).FieldType;
            }
            return t;
        }

        /// <summary>Writes a value to the last member of a dotted path, converting it to the member's type.</summary>
        public static bool SetValue(object record, string path, object value)
        {
            if (record == null || string.IsNullOrEmpty(path)) return false;
            string[] parts = path.Split('.');
            object owner = record;
            for (int i = 0; i < parts.Length - 1; i++)
            {
                owner = GetMember(owner, parts[i]);
                if (owner == null) return false;
            }
            string last = parts[parts.Length - 1];
            if (owner is System.Data.DataRowView drv) { drv[last] = value ?? DBNull.Value; return true; }
            if (owner is System.Data.DataRow dr) { dr[last] = value ?? DBNull.Value; return true; }
            PropertyDescriptor pd = FindDescriptor(owner, last);
            if (pd != null && !pd.IsReadOnly) { pd.SetValue(owner, Convert(value, pd.PropertyType)); return true; }
            MemberInfo m = FindMember(owner.GetType(), last);
            if (m is PropertyInfo pi && pi.CanWrite) { pi.SetValue(owner, Convert(value, pi.PropertyType), null); return true; }
            if (m is FieldInfo fi) { fi.SetValue(owner, Convert(value, fi.FieldType)); return true; }
            return false;
        }

        public static object Convert(object value, Type type)
        {
            if (type == null || type == typeof(object)) return value;
            Type target = Nullable.GetUnderlyingType(type) ?? type;
            if (value == null || value == DBNull.Value || (value is string s0 && s0.Length == 0 && target != typeof(string)))
                return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            if (target.IsInstanceOfType(value)) return value;
            if (target.IsEnum) return value is string es ? Enum.Parse(target, es, true) : Enum.ToObject(target, value);
            TypeConverter tc = TypeDescriptor.GetConverter(target);
            if (value is string str && tc.CanConvertFrom(typeof(string))) return tc.ConvertFromString(null, CultureInfo.CurrentCulture, str);
            return System.Convert.ChangeType(value, target, CultureInfo.CurrentCulture);
        }

        /// <summary>Type of the records of a list: from ITypedList, an indexer or the first item.</summary>
        public static Type GetItemType(IList list)
        {
            if (list == null) return null;
            if (list.Count > 0 && list[0] != null) return list[0].GetType();
            foreach (PropertyInfo p in list.GetType().GetProperties())
                if (p.Name == "Item" && p.GetIndexParameters().Length == 1 && p.GetIndexParameters()[0].ParameterType == typeof(int) && p.PropertyType != typeof(object))
                    return p.PropertyType;
            PropertyInfo ot = list.GetType().GetProperty("ObjectType");
            if (ot != null && ot.PropertyType == typeof(Type)) return ot.GetValue(list, null) as Type;
            return null;
        }

        /// <summary>Simple (displayable) members of the records of a list, for auto-generated columns.</summary>
        public static string[] GetSimpleFields(IList list)
        {
            var names = new System.Collections.Generic.List<string>();
            PropertyDescriptorCollection props = null;
            if (list is ITypedList tl) props = tl.GetItemProperties(null);
            else if (list != null && list.Count > 0 && list[0] != null) props = TypeDescriptor.GetProperties(list[0]);
            else { Type t = GetItemType(list); if (t != null) props = TypeDescriptor.GetProperties(t); }
            if (props == null) return names.ToArray();
            foreach (PropertyDescriptor pd in props)
                if (pd.IsBrowsable && IsSimple(pd.PropertyType)) names.Add(pd.Name);
            return names.ToArray();
        }

        public static bool IsSimple(Type t)
        {
            t = Nullable.GetUnderlyingType(t) ?? t;
            return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(DateTime) || t == typeof(decimal) || t == typeof(Guid) || t == typeof(TimeSpan);
        }

        /// <summary>Display text of a value, formatted by a DevExpress-style format string ("{0:n0} bytes" or "d").</summary>
        public static string Format(object value, string format)
        {
            if (value == null || value == DBNull.Value) return "";
            if (!string.IsNullOrEmpty(format))
            {
                try
                {
                    if (format.Contains("{0")) return string.Format(CultureInfo.CurrentCulture, format, value);
                    if (value is IFormattable f) return f.ToString(format, CultureInfo.CurrentCulture);
                }
                catch (FormatException) { }
            }
            if (value is DateTime d && d.TimeOfDay == TimeSpan.Zero) return d.ToShortDateString();
            return System.Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        public static bool KeysEqual(object a, object b)
        {
            if (a == null || a == DBNull.Value) return b == null || b == DBNull.Value || (b is string sb && sb.Length == 0);
            if (b == null || b == DBNull.Value) return a is string sa && sa.Length == 0;
            if (a.Equals(b)) return true;
            return string.Equals(System.Convert.ToString(a, CultureInfo.InvariantCulture), System.Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.Ordinal);
        }
    }
}
