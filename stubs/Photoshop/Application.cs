// Plain stand-in for a host program: Adobe Photoshop's scripting objects (Photoshop.Application).
// Photoshop is not on this machine, so the application object can be created but has no host
// behind it: every call that needs Photoshop fails with a COMException, which PSUtil.vb handles;
// only the caller-side helpers (type IDs, action descriptors) do their small local work.
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Photoshop
{
    [ProgId("Photoshop.Application")]
    public class Application
    {
        private readonly Dictionary<string, int> stringIds = new Dictionary<string, int>();
        private readonly Preferences preferences = new Preferences();

        internal static COMException NoHost()
        {
            return new COMException("Photoshop is not installed on this machine (plain stand-in for the host program).");
        }

        /// <summary>The host's version; empty, as no Photoshop answers.</summary>
        public string Version
        {
            get { return ""; }
        }

        public bool Visible { get; set; }

        public Preferences Preferences
        {
            get { return preferences; }
        }

        public Document ActiveDocument
        {
            get { throw NoHost(); }
        }

        public Document Open(string Document)
        {
            throw NoHost();
        }

        public ActionDescriptor ExecuteAction(int EventID, ActionDescriptor Descriptor, PsDialogModes DisplayDialogs)
        {
            throw NoHost();
        }

        /// <summary>A four-character ID packed into 32 bits, first character highest.</summary>
        public int CharIDToTypeID(string CharID)
        {
            string id = (CharID ?? "").PadRight(4).Substring(0, 4);
            return (id[0] << 24) | (id[1] << 16) | (id[2] << 8) | id[3];
        }

        /// <summary>A stable ID for a string key, given out in order of first use.</summary>
        public int StringIDToTypeID(string StringID)
        {
            int id;
            if (!stringIds.TryGetValue(StringID, out id))
            {
                id = 0x10000 + stringIds.Count;
                stringIds.Add(StringID, id);
            }
            return id;
        }
    }

    public class Preferences
    {
        public PsUnits RulerUnits { get; set; }
    }

    /// <summary>An open Photoshop document: only the host makes one, so none exists here.</summary>
    public class Document
    {
        internal Document()
        {
        }

        public double Width
        {
            get { throw Application.NoHost(); }
        }

        public double Height
        {
            get { throw Application.NoHost(); }
        }

        public void SaveAs(string SaveIn, object Options)
        {
            throw Application.NoHost();
        }

        public void Close(PsSaveOptions Saving)
        {
            throw Application.NoHost();
        }

        public void ResizeImage(object Width, object Height, object Resolution, PsResampleMethod ResampleMethod)
        {
            throw Application.NoHost();
        }

        public void RotateCanvas(double Angle)
        {
            throw Application.NoHost();
        }
    }
}
