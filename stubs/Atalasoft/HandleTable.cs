// Stand-in for Atalasoft DotImage: finds a bitmap behind a GDI handle number in the shared handle
// table of the thumbnail-grid stand-in (which hands bitmaps to the program as Integer handles, since
// 64-bit handles do not survive .ToInt32). The table is looked up by reflection so that this
// assembly needs no reference to that one: any loaded public static class whose name ends in
// "HandleTable" and has a static method taking one int, long or IntPtr and returning an Image.
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;

namespace Atalasoft.Imaging
{
    internal static class HandleTable
    {
        private static MethodInfo _lookup;
        private static int _assemblyCount = -1;

        public static Image Lookup(IntPtr handle)
        {
            var m = Find();
            if (m == null) return null;
            var p = m.GetParameters()[0].ParameterType;
            object arg;
            long v = handle.ToInt64();
            if (p == typeof(IntPtr)) arg = handle;
            else if (p == typeof(long)) arg = v;
            else if (v >= int.MinValue && v <= int.MaxValue) arg = (int)v;
            else return null;
            try { return m.Invoke(null, new[] { arg }) as Image; }
            catch (TargetInvocationException) { return null; }
        }

        private static MethodInfo Find()
        {
            var asms = AppDomain.CurrentDomain.GetAssemblies();
            if (_lookup != null || asms.Length == _assemblyCount) return _lookup;
            _assemblyCount = asms.Length;
            foreach (var a in asms)
            {
                if (a.IsDynamic || a == typeof(HandleTable).Assembly) continue;
                Type[] types;
                try { types = a.GetExportedTypes(); } catch { continue; }
                foreach (var t in types.Where(t => t.Name.EndsWith("HandleTable", StringComparison.Ordinal)))
                    foreach (var m in t.GetMethods(BindingFlags.Public | BindingFlags.Static))
                    {
                        var ps = m.GetParameters();
                        if (ps.Length != 1 || !typeof(Image).IsAssignableFrom(m.ReturnType)) continue;
                        var pt = ps[0].ParameterType;
                        if (pt == typeof(int) || pt == typeof(long) || pt == typeof(IntPtr)) return _lookup = m;
                    }
            }
            return null;
        }
    }
}
