/*
 * Wraps the affine COM control for Windows Forms: each property and method checks that the
 * interface pointer ocx is attached, throws InvalidActiveXStateException naming the member and the
 * kind of access when it is not, and otherwise passes the call and its arguments unchanged to
 * IFvxAffine3. The base host calls AttachInterfaces and then CreateSink after it has created the
 * control object, and calls DetachSink when it is disposed with a created object. AttachInterfaces
 * has to come first because CreateSink builds its cookie on ocx. All three hooks swallow their
 * exceptions, so a control that failed to attach only shows up at its first member call.
 */
namespace AxFVXCOMAFFINELib
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using AxHost = Stubs.AxHost;


    /// <summary>
    /// Represents the COM Control FvxAffine.
    /// </summary>
    [AxHost.ClsidAttribute("{afc3b4ce-761f-11d5-8e38-00024404787b}")]
    [DesignTimeVisible(true)]

    public class AxFvxAffine : AxHost
    {
        /// <summary>
        /// Stays null until AttachInterfaces casts the hosted object. Every member below tests it
        /// first, so an uncreated control or a failed cast surfaces as InvalidActiveXStateException
        /// at the first call, not at construction.
        /// </summary>
        private FVXCOMAFFINELib.IFvxAffine3 ocx;

        /// <summary>
        /// Receives the control's events for this wrapper; it is built in CreateSink and kept alive
        /// by this reference for as long as the cookie may use it.
        /// </summary>
        private AxFvxAffineEventMulticaster eventMulticaster;

        /// <summary>
        /// Set only by CreateSink and used only by DetachSink; it stays null when CreateSink
        /// failed.
        /// </summary>
        private ConnectionPointCookie cookie;

        /// <summary>
        /// The CLSID string given to the base host picks the control class that the host creates at
        /// EndInit.
        /// </summary>
        public AxFvxAffine() : 

                base("afc3b4ce-761f-11d5-8e38-00024404787b")
        {
            // Registers AboutBox as the host's about-box handler; like every other member, it
            // throws until ocx is attached.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// Hidden keeps the designer from writing this value into generated code, so it is set only
        /// at run time on a live control. The four InpArea properties share this pattern, and their
        /// getter and setter each check ocx, so the exception says whether a read or a write came
        /// too early.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual int InpArea_SX
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_SX", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InpArea_SX;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_SX", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.InpArea_SX = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(3)]
        public virtual int InpArea_SY
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_SY", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InpArea_SY;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_SY", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.InpArea_SY = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(4)]
        public virtual int InpArea_EX
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_EX", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InpArea_EX;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_EX", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.InpArea_EX = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(5)]
        public virtual int InpArea_EY
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_EY", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InpArea_EY;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InpArea_EY", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.InpArea_EY = value;
            }
        }

        /// <summary>
        /// The out value comes straight from the control; this wrapper neither reads nor maps the
        /// code.
        /// </summary>
        public virtual void GetErrReport(out int errRep)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetErrReport", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetErrReport(out errRep);
        }

        /// <summary>
        /// pIData is passed as a plain object, and the interface marshals it as a bare IUnknown
        /// pointer, so the caller must supply a COM object of the kind the control expects.
        /// </summary>
        public virtual void SetInspectArea(object pIData)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetInspectArea", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetInspectArea(pIData);
        }

        public virtual void GetInspectArea(object pIData)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GetInspectArea", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetInspectArea(pIData);
        }

        /// <summary>
        /// The images and the position object pass through as objects marshalled as IUnknown, and
        /// dAngle is passed unchanged, with no range check here.
        /// </summary>
        public virtual void Rotation(object pIFvxSrcImage, object pIFvxDstImage, double dAngle, object pIPos)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Rotation", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Rotation(pIFvxSrcImage, pIFvxDstImage, dAngle, pIPos);
        }

        /// <summary>
        /// The two scale factors go through separately and unchecked; zero or negative values are
        /// left for the control to judge.
        /// </summary>
        public virtual void Magnification(object pIFvxSrcImage, object pIFvxDstImage, double dScaleX, double dScaleY, object pIPos)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Magnification", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Magnification(pIFvxSrcImage, pIFvxDstImage, dScaleX, dScaleY, pIPos);
        }

        public virtual void Shift(object pIFvxSrcImage, object pIFvxDstImage, object pIMovement)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Shift", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Shift(pIFvxSrcImage, pIFvxDstImage, pIMovement);
        }

        /// <summary>
        /// Reachable because ocx is typed as IFvxAffine3, which inherits DispId 11 from
        /// IFvxAffine2.
        /// </summary>
        public virtual void ShowPropertyPage()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ShowPropertyPage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShowPropertyPage();
        }

        public virtual void MagnificationEx(object pIFvxSrcImage, object pIFvxDstImage)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("MagnificationEx", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MagnificationEx(pIFvxSrcImage, pIFvxDstImage);
        }

        /// <summary>
        /// sType is marshalled as its integer value, 0 to 2 for the defined members; a value cast
        /// from any other integer is passed on as well.
        /// </summary>
        public virtual void ReversedImage(object pIFvxSrcImage, object pIFvxDstImage, FVXCOMAFFINELib.AFFINE_REVERSED_IMAGE_TYPE sType)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ReversedImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReversedImage(pIFvxSrcImage, pIFvxDstImage, sType);
        }

        /// <summary>
        /// DispId 14 exists only from IFvxAffine3 on, so this call needs the created object to
        /// implement that interface, as AttachInterfaces already demands.
        /// </summary>
        public virtual void RegionCopy(object pISrcFvxImage, object pIDstFvxImage, object pISrcRegion, object pIDstPoint)
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("RegionCopy", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RegionCopy(pISrcFvxImage, pIDstFvxImage, pISrcRegion, pIDstPoint);
        }

        public virtual void AboutBox()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }

        /// <summary>
        /// Runs after AttachInterfaces because the cookie is built on ocx. Any exception is
        /// swallowed, which leaves the cookie null and no events connected while the forwarding
        /// members still work.
        /// </summary>
        protected override void CreateSink()
        {
            // Create the Event Binder for this controls events
            try
            {
                this.eventMulticaster = new AxFvxAffineEventMulticaster(this);
                // The event interface type tells the cookie which outgoing interface of the
                // control the multicaster implements.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(FVXCOMAFFINELib._IFvxAffineEvents));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// When CreateSink failed, the null cookie throws NullReferenceException here; the empty
        /// catch absorbs it so that disposal continues.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// An object that does not implement IFvxAffine3 makes the cast throw InvalidCastException,
        /// which is swallowed and leaves ocx null; a null object from GetOcx casts to null without
        /// an exception. Either way, each member later throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((FVXCOMAFFINELib.IFvxAffine3)(GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }
    }

    /// <summary>
    /// Implements the event interface that the cookie connects. _IFvxAffineEvents declares no
    /// members, so nothing reaches this class and it only keeps its parent. ClassInterfaceType.None
    /// exposes it to COM only through that interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxFvxAffineEventMulticaster : FVXCOMAFFINELib._IFvxAffineEvents
    {
        private AxFvxAffine parent;

        public AxFvxAffineEventMulticaster(AxFvxAffine parent)
        {
            this.parent = parent;
        }
    }
}
