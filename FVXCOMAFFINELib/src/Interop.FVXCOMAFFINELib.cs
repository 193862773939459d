/*
 * Declares the managed view of the affine COM type library. There are three dual interfaces, each
 * redeclaring all members of the one before with the same DispIds and adding more: IFvxAffine has
 * 1 to 10, IFvxAffine2 adds 11 and 12, and IFvxAffine3 adds 13, 14 and AboutBox. The file also
 * holds an enum for ReversedImage, an empty outgoing event interface and its event-provider
 * plumbing. The provider takes the connection-point container from the object it wraps and looks
 * up the event connection point in Init. Finalize or Dispose unadvises every sink helper's cookie
 * and then drops both references.
 */
namespace FVXCOMAFFINELib
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// One instance per advised sink; it carries the cookie that Finalize later hands to Unadvise.
    /// FHidden hides it from type-library browsers, and since the event interface is empty it has
    /// no handler methods.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _IFvxAffineEvents_SinkHelper : _IFvxAffineEvents
    {
        /// <summary>
        /// Set to 0 here; Finalize passes whatever value it holds to Unadvise without checking it.
        /// </summary>
        public int m_dwCookie;

        internal _IFvxAffineEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    internal sealed partial class _IFvxAffineEvents_EventProvider : _IFvxAffineEvents_Event, IDisposable
    {
        /// <summary>
        /// Created empty by Init and set to null by Finalize. Finalize's foreach casts each element
        /// to _IFvxAffineEvents_SinkHelper, so any other element type throws InvalidCastException
        /// there.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null before Init and again after Finalize; Finalize treats null as having nothing to
        /// undo.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Casting the runtime-callable wrapper fails with InvalidCastException when the COM object
        /// has no IConnectionPointContainer. The connection point itself is not looked up until
        /// Init.
        /// </summary>
        public _IFvxAffineEvents_EventProvider(object RCWFromcppobj)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) RCWFromcppobj;
        }

        /// <summary>
        /// Finalize here is the plain method of this partial class. A second Dispose returns at its
        /// null check, so repeated calls do no further work.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Both fields must be set here before Finalize can unadvise anything. FindConnectionPoint
        /// reports a failing HRESULT, for example when the object has no such outgoing interface,
        /// as a COMException, and then the helper list is never created.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppCP = null;
            // Takes the interface id from the Guid attribute on _IFvxAffineEvents below, so that
            // attribute must match the control's outgoing interface.
            Guid riid = typeof(_IFvxAffineEvents).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
            this.m_ConnectionPoint = ppCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }
    }

    internal sealed partial class _IFvxAffineEvents_EventProvider
    {
        /// <summary>
        /// The lock keeps two concurrent calls from unadvising the same cookies twice. A call
        /// before Init, or after an earlier call has finished, returns at once.
        /// </summary>
        public void Finalize()
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    return;
                }
                // Unadvise reports failure as an exception, which leaves the loop before the
                // fields are cleared, so a later call walks the whole list again.
                foreach (_IFvxAffineEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                {
                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                }
                // Clearing both fields makes every later call stop at the null check above.
                this.m_aEventSinkHelpers = null;
                this.m_ConnectionPoint = null;
            }
        }
    }

    /// <summary>
    /// Dispatch-only outgoing interface with no members, so implementing it costs the sink classes
    /// nothing and no event can reach a managed method.
    /// </summary>
    [ComImport, Guid("AFC3B4CF-761F-11D5-8E38-00024404787B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _IFvxAffineEvents
    {
    }

    /// <summary>
    /// ComEventInterface names the provider type that the runtime creates when event handlers are
    /// added to this interface on a COM object; since it declares no events, that never happens
    /// through it.
    /// </summary>
    [ComEventInterface(typeof(_IFvxAffineEvents), typeof(_IFvxAffineEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IFvxAffineEvents_Event
    {
    }

    /// <summary>
    /// The integer value, not the name, crosses to the control as sType, so these numbers must
    /// match the type library.
    /// </summary>
    public enum AFFINE_REVERSED_IMAGE_TYPE
    {
        AFFINE_TOP_AND_BOTTOM = 0,
        AFFINE_RIGHT_AND_LEFT = 1,
        AFFINE_WHOLE = 2
    }

    /// <summary>
    /// Dual interface whose members the runtime implements through COM interop (InternalCall).
    /// Every object argument is marshalled In as a bare IUnknown pointer, and properties 2 to 5
    /// take their setter value as In.
    /// </summary>
    [ComImport, Guid("AFC3B4CD-761F-11D5-8E38-00024404787B"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IFvxAffine
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void GetErrReport(out int ErrRep);

        [DispId(2)]
        int InpArea_SX { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] set; }

        [DispId(3)]
        int InpArea_SY { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] set; }

        [DispId(4)]
        int InpArea_EX { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] set; }

        [DispId(5)]
        int InpArea_EY { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] set; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        void SetInspectArea([In, MarshalAs(UnmanagedType.IUnknown)] object pIData);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        void GetInspectArea([In, MarshalAs(UnmanagedType.IUnknown)] object pIData);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        void Rotation([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In] double dAngle, [In, MarshalAs(UnmanagedType.IUnknown)] object pIPos);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        void Magnification([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In] double dScaleX, [In] double dScaleY, [In, MarshalAs(UnmanagedType.IUnknown)] object pIPos);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        void Shift([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIMovement);
    }

    /// <summary>
    /// Redeclares every IFvxAffine member with new and the same DispId, in the same order, because
    /// a COM-imported interface does not inherit its base's vtable slots. The two new members
    /// follow, so reordering any line would shift the slots and call the wrong native method.
    /// </summary>
    [ComImport, Guid("FF80C321-F538-11D5-8E38-00024404787B"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IFvxAffine2 : IFvxAffine
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        new void GetErrReport(out int ErrRep);

        [DispId(2)]
        new int InpArea_SX { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] set; }

        [DispId(3)]
        new int InpArea_SY { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] set; }

        [DispId(4)]
        new int InpArea_EX { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] set; }

        [DispId(5)]
        new int InpArea_EY { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] set; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        new void SetInspectArea([In, MarshalAs(UnmanagedType.IUnknown)] object pIData);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        new void GetInspectArea([In, MarshalAs(UnmanagedType.IUnknown)] object pIData);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        new void Rotation([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In] double dAngle, [In, MarshalAs(UnmanagedType.IUnknown)] object pIPos);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        new void Magnification([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In] double dScaleX, [In] double dScaleY, [In, MarshalAs(UnmanagedType.IUnknown)] object pIPos);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        new void Shift([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIMovement);
        /// <summary>
        /// Takes no arguments and returns nothing; any result or failure comes back only as a COM
        /// error.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        void ShowPropertyPage();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
        void MagnificationEx([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage);
    }

    /// <summary>
    /// Repeats the twelve IFvxAffine2 members in their order for the same vtable reason and then
    /// appends ReversedImage, RegionCopy and AboutBox.
    /// </summary>
    [ComImport, Guid("432D8C7C-D9A2-4A6C-8E2F-94B9709C7AA3"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IFvxAffine3 : IFvxAffine2
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        new void GetErrReport(out int ErrRep);

        [DispId(2)]
        new int InpArea_SX { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] set; }

        [DispId(3)]
        new int InpArea_SY { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] set; }

        [DispId(4)]
        new int InpArea_EX { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] set; }

        [DispId(5)]
        new int InpArea_EY { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] set; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        new void SetInspectArea([In, MarshalAs(UnmanagedType.IUnknown)] object pIData);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        new void GetInspectArea([In, MarshalAs(UnmanagedType.IUnknown)] object pIData);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        new void Rotation([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In] double dAngle, [In, MarshalAs(UnmanagedType.IUnknown)] object pIPos);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        new void Magnification([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In] double dScaleX, [In] double dScaleY, [In, MarshalAs(UnmanagedType.IUnknown)] object pIPos);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        new void Shift([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIMovement);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        new void ShowPropertyPage();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
        new void MagnificationEx([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage);
    
        /// <summary>
        /// The enum crosses as its underlying int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
        void ReversedImage([In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxSrcImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIFvxDstImage, [In] AFFINE_REVERSED_IMAGE_TYPE sType);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        void RegionCopy([In, MarshalAs(UnmanagedType.IUnknown)] object pISrcFvxImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pIDstFvxImage, [In, MarshalAs(UnmanagedType.IUnknown)] object pISrcRegion, [In, MarshalAs(UnmanagedType.IUnknown)] object pIDstPoint);
        /// <summary>
        /// -552 is the standard COM dispatch id for an about box.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-552)]
        void AboutBox();
    }
}
