// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support (not shipped with Mono): the VB6
// helpers the program calls, as a VB module so that VB6.X resolves.
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public enum FormShowConstants
    {
        Modeless = 0,
        Modal = 1
    }

    [StandardModule]
    public static class Support
    {
        /// <summary>Twips (1/1440 inch) per screen pixel across, from the screen's resolution.</summary>
        public static float TwipsPerPixelX()
        {
            using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
                return 1440f / g.DpiX;
        }

        /// <summary>VB6 App.EXEName: the program file's name without its extension.</summary>
        public static string GetEXEName()
        {
            Assembly entry = Assembly.GetEntryAssembly();
            string path = entry != null ? entry.Location : Application.ExecutablePath;
            return System.IO.Path.GetFileNameWithoutExtension(path);
        }

        /// <summary>VB6 Form.Show: modal (a dialog owned by ownerForm) or modeless.</summary>
        public static void ShowForm(Form form, FormShowConstants modal = FormShowConstants.Modeless, Form ownerForm = null)
        {
            if (modal == FormShowConstants.Modal)
            {
                if (ownerForm != null)
                    form.ShowDialog(ownerForm);
                else
                    form.ShowDialog();
            }
            else
            {
                if (ownerForm != null)
                    form.Show(ownerForm);
                else
                    form.Show();
            }
        }

        /// <summary>VB6 List(index) = value for a ListBox or ComboBox.</summary>
        public static void SetItemString(Control lst, int item, string value)
        {
            ComboBox combo = lst as ComboBox;
            if (combo != null)
            {
                combo.Items[item] = value;
                return;
            }
            ListBox list = lst as ListBox;
            if (list != null)
            {
                list.Items[item] = value;
                return;
            }
            throw new ArgumentException("SetItemString needs a ListBox or a ComboBox.", "lst");
        }
    }
}
