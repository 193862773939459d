// Stand-in for the ActiveX host (System.Windows.Forms.AxHost), which cannot host a control
// without COM. It is a plain Control that, at EndInit, creates the class of this library whose
// Guid attribute is the control's CLSID and hands it to AttachInterfaces and CreateSink.
namespace Stubs
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public class AxHost : Control, ISupportInitialize
    {
        private readonly Guid clsid;
        private object instance;
        private AboutBoxDelegate aboutBoxDelegate;

        public delegate void AboutBoxDelegate();

        protected AxHost(string clsid)
        {
            // A null CLSID gives Guid.Empty here instead of an error; WinForms passes the string
            // to new Guid, which throws ArgumentNullException on null.
            this.clsid = clsid == null ? Guid.Empty : new Guid(clsid);
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            if (this.instance != null)
            {
                return;
            }
            foreach (Type type in typeof(AxHost).Assembly.GetTypes())
            {
                if (type.IsClass && Attribute.IsDefined(type, typeof(GuidAttribute)) && type.GUID == this.clsid)
                {
                    this.instance = Activator.CreateInstance(type);
                    this.AttachInterfaces();
                    this.CreateSink();
                    return;
                }
            }
        }

        public object GetOcx()
        {
            return this.instance;
        }

        protected void SetAboutBoxDelegate(AboutBoxDelegate d)
        {
            this.aboutBoxDelegate = d;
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

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.instance != null)
            {
                this.DetachSink();
            }
            base.Dispose(disposing);
        }

        [AttributeUsage(AttributeTargets.Class)]
        public sealed class ClsidAttribute : Attribute
        {
            public ClsidAttribute(string clsid)
            {
                this.Value = clsid;
            }

            public string Value { get; }
        }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, System.Windows.Forms.AxHost.ActiveXInvokeKind kind)
                : base("The control is not created: " + kind + " " + name)
            {
            }
        }

        // The event interfaces have no members, so there is nothing to connect.
        public class ConnectionPointCookie
        {
            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
            }

            /// <summary>
            /// Does nothing in this stub; the WinForms cookie's Disconnect unadvises the sink it
            /// connected.
            /// </summary>
            public void Disconnect()
            {
            }
        }
    }
}
