// Stand-in for System.Windows.Forms.AxHost (ActiveX hosting, which Mono does not support): it
// creates the managed control registered for the wrapper's CLSID and hosts it as a child.
using System;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;

namespace AxHosting
{
    /// <summary>
    /// Base class of the Ax wrappers. The constructor creates the control for the CLSID, docks it
    /// inside this host, then lets the wrapper take its interfaces (AttachInterfaces) and connect
    /// its event sink (CreateSink). Disposing the host disconnects the sink (DetachSink).
    /// </summary>
    public class AxHost : Control, ISupportInitialize
    {
        private readonly Control ocx;
        private ContainerControl containingControl;
        private System.Windows.Forms.AxHost.State ocxState;

        protected AxHost(string clsid)
        {
            SetStyle(ControlStyles.Selectable, true);
            ocx = ClassRegistry.CreateInstance(new Guid(clsid));
            ocx.Dock = DockStyle.Fill;
            ocx.MouseDown += OcxMouseDown;
            Controls.Add(ocx);
            AttachInterfaces();
            CreateSink();
        }

        /// <summary>
        /// The form that holds the control. Kept for the designer code; hosting does not need it.
        /// </summary>
        [Browsable(false)]
        public ContainerControl ContainingControl
        {
            get { return containingControl; }
            set { containingControl = value; }
        }

        /// <summary>
        /// Saved ActiveX state from the form's resources. The managed controls start from their
        /// own defaults, so the state is only kept.
        /// </summary>
        [Browsable(false)]
        public System.Windows.Forms.AxHost.State OcxState
        {
            get { return ocxState; }
            set { ocxState = value; }
        }

        /// <summary>
        /// The control exists from construction on, so initialisation needs no steps.
        /// </summary>
        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>
        /// The hosted control, which implements the control's dispatch interface and
        /// IConnectionPointContainer for its events.
        /// </summary>
        public object GetOcx()
        {
            return ocx;
        }

        protected virtual void AttachInterfaces()
        {
        }

        protected virtual void CreateSink()
        {
        }

        protected virtual void DetachSink()
        {
        }

        /// <summary>
        /// As with an ActiveX control's window, the host holds the keyboard focus (so Focused
        /// tells whether the control has it) and hands the keys on to the hosted control.
        /// </summary>
        protected override bool IsInputKey(Keys keyData)
        {
            return (bool)Forward("IsInputKey", keyData) || base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!e.Handled)
            {
                Forward("OnKeyDown", e);
            }
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            if (!e.Handled)
            {
                Forward("OnKeyUp", e);
            }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (!e.Handled)
            {
                Forward("OnKeyPress", e);
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            Forward("OnMouseWheel", e);
            base.OnMouseWheel(e);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            ocx.Invalidate();
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            ocx.Invalidate();
        }

        private void OcxMouseDown(object sender, MouseEventArgs e)
        {
            if (!Focused && CanFocus)
            {
                Focus();
            }
        }

        /// <summary>
        /// Calls one of the hosted control's protected input methods.
        /// </summary>
        private object Forward(string method, object argument)
        {
            MethodInfo target = typeof(Control).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { argument.GetType() }, null);
            return target.Invoke(ocx, new[] { argument });
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                DetachSink();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Connects an event sink to the hosted control's connection point for one event
        /// interface, as an ActiveX connection point would.
        /// </summary>
        public class ConnectionPointCookie
        {
            private IConnectionPoint connectionPoint;
            private int cookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                IConnectionPointContainer container = source as IConnectionPointContainer;
                if (container == null)
                {
                    throw new ArgumentException("The control has no connection points.", "source");
                }
                if (!eventInterface.IsInstanceOfType(sink))
                {
                    throw new InvalidCastException("The sink does not implement " + eventInterface.FullName + ".");
                }
                Guid iid = eventInterface.GUID;
                container.FindConnectionPoint(ref iid, out connectionPoint);
                if (connectionPoint == null)
                {
                    throw new ArgumentException("The control has no connection point for " + eventInterface.FullName + ".", "eventInterface");
                }
                connectionPoint.Advise(sink, out cookie);
            }

            public void Disconnect()
            {
                if (connectionPoint != null)
                {
                    connectionPoint.Unadvise(cookie);
                    connectionPoint = null;
                }
            }
        }
    }
}
