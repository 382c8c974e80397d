// Stand-in for the Windows registry's CLSID entries of the three ActiveX controls: maps each CLSID
// to the managed control that replaces it.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace AxHosting
{
    internal static class ClassRegistry
    {
        private static readonly Dictionary<Guid, string> classes = new Dictionary<Guid, string>
        {
            { new Guid("76D30589-64EF-11D5-A856-0010B500717D"), "ImgListOcx.ImgListControl, ImgListOcx" },
            { new Guid("4A937E46-AD1B-11D5-A856-0010B500717D"), "DPSyncOcx.DPSyncControl, DPSyncOcx" },
            { new Guid("A2EDB146-D7B0-11D5-A856-0010B500717D"), "DPWebOcx.DPWebControl, DPWebOcx" },
        };

        public static Control CreateInstance(Guid clsid)
        {
            string typeName;
            if (!classes.TryGetValue(clsid, out typeName))
            {
                throw new ArgumentException("Class not registered: {" + clsid + "}", "clsid");
            }
            Type type = Type.GetType(typeName, true);
            return (Control)Activator.CreateInstance(type);
        }
    }
}
