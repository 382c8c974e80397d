/*
 * Event sink handed to the control's connection point; m_dwCookie starts at zero.
 */
using System.Runtime.InteropServices;

namespace DPWEBLib
{
    [ClassInterface(ClassInterfaceType.None)]
    public sealed partial class _DDPWebEvents_SinkHelper : _DDPWebEvents
    {
        public int m_dwCookie;

        internal _DDPWebEvents_SinkHelper()
        {
            m_dwCookie = 0;
        }
    }
}
