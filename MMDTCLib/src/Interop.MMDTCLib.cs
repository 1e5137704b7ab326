/*
 * Declares COM interop types (a creatable coclass with its dual interface, a sequence-set
 * interface, a page-transition interface and a dispatch event interface) and bridges that event to
 * .NET delegates. HostTridentClass is the creatable class behind IHostTrident, and the runtime
 * forwards its extern methods to the COM object. For ClickIn, _TransEvents_EventProvider looks up
 * a connection point on the source object at the first subscription. It then advises one
 * _TransEvents_SinkHelper per handler and keeps each helper with its cookie so it can be unadvised
 * later. The provider's sink list and connection point are guarded by a lock on the provider, and
 * both are reset together when the last sink leaves or on dispose.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Reflection;
using System.Threading;

namespace MMDTCLib {
    /// <summary>
    /// Each member is extern and carries the same dispatch ID as in IHostTrident, so calls go
    /// through the runtime's COM wrapper to the object created for this class ID; the class adds no
    /// managed logic.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [DefaultMember("Create")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("27F94302-1CB6-11D1-9A1C-006097C9B344")]
    [ComImport]
    public class HostTridentClass : IHostTrident, HostTrident
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Create([In] int hwndParent, [In] [MarshalAs(UnmanagedType.IUnknown)] object pMoniker);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Load([In] [MarshalAs(UnmanagedType.IUnknown)] object pMoniker);
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Save([In] [MarshalAs(UnmanagedType.IUnknown)] object pMoniker, [In] int fRemember);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void SetBrowseMode();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void SetDesignMode();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void Size([In] int cx, [In] int cy);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void Destroy();
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetFocus();
    }

    /// <summary>
    /// As a dual interface, calls bind either by vtable slot, which follows the declared member
    /// order, or by DispId 0 to 7; reordering members changes the slots early-bound callers use.
    /// </summary>
    [DefaultMember("Create")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("27F94301-1CB6-11D1-9A1C-006097C9B344")]
    [ComImport]
    public interface IHostTrident
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Create([In] int hwndParent, [In] [MarshalAs(UnmanagedType.IUnknown)] object pMoniker);
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Load([In] [MarshalAs(UnmanagedType.IUnknown)] object pMoniker);
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Save([In] [MarshalAs(UnmanagedType.IUnknown)] object pMoniker, [In] int fRemember);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void SetBrowseMode();
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDesignMode();
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Size([In] int cx, [In] int cy);
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Destroy();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void SetFocus();
    }

    /// <summary>
    /// Shares IHostTrident's interface ID, and the CoClass attribute lets code write new
    /// HostTrident() to get a HostTridentClass instance.
    /// </summary>
    [Guid("27F94301-1CB6-11D1-9A1C-006097C9B344")]
    [CoClass(typeof(HostTridentClass))]
    [ComImport]
    public interface HostTrident : IHostTrident
    {
    }

    /// <summary>
    /// An IUnknown-only interface, so every call goes through vtable slots in declared order, not
    /// by dispatch ID.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("138520D0-4EF0-11D1-8C44-00A0C959BC0A")]
    [ComImport]
    public interface ISeqSet
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopySequenceSet(IntPtr pssNewSetHolder);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateSequenceSet(IntPtr pssSetToUpdateFrom);
        /// <summary>
        /// PreserveSig hands back the method's raw int result instead of turning a failure code
        /// into an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int IsBroken();
    }

    // The interface IDs of IPageTransitions and ITimeLines are not in the files; the empty GUIDs
    // below stand in for them, so no real control answers a cast to either interface.
    [Guid("00000000-0000-0000-0000-000000000000")]
    [ComImport]
    public interface IPageTransitions
    {
        /// <summary>
        /// Without an InterfaceType attribute the interface is treated as dual; the properties pair
        /// Enter and Exit settings for page and site transitions at DispIds 1 to 12.
        /// </summary>
        [DispId(1)]
        short PageTransitionEnter { get; set; }
        [DispId(2)]
        short PageTransitionExit { get; set; }
        [DispId(3)]
        double PageTransDurationEnter { get; set; }
        [DispId(4)]
        double PageTransDurationExit { get; set; }
        [DispId(5)]
        int PageTransBlendEnter { get; set; }
        [DispId(6)]
        int PageTransBlendExit { get; set; }
        [DispId(7)]
        short SiteTransitionEnter { get; set; }
        [DispId(8)]
        short SiteTransitionExit { get; set; }
        [DispId(9)]
        double SiteTransDurationEnter { get; set; }
        [DispId(10)]
        double SiteTransDurationExit { get; set; }
        [DispId(11)]
        int SiteTransBlendEnter { get; set; }
        [DispId(12)]
        int SiteTransBlendExit { get; set; }
        /// <summary>
        /// Read-only, unlike every other property here.
        /// </summary>
        [DispId(13)]
        int IsBroken { get; }
    }

    [Guid("00000000-0000-0000-0000-000000000000")]
    [ComImport]
    public interface ITimeLines
    {
    }

    /// <summary>
    /// Outgoing dispatch interface: the source object calls ClickIn through IDispatch with DispId 1
    /// on each advised sink.
    /// </summary>
    [Guid("4CBBC677-507F-11D0-B98B-259A932B5211")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _TransEvents
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ClickIn([In] int x, [In] int y);
    }

    [ComVisible(false)]
    public delegate void _TransEvents_ClickInEventHandler([In] int x, [In] int y);

    /// <summary>
    /// ComEventInterface makes the runtime route adding and removing handlers on the source
    /// object's wrapper to _TransEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_TransEvents), typeof(_TransEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _TransEvents_Event
    {
        void add_ClickIn(_TransEvents_ClickInEventHandler handler);
        void remove_ClickIn(_TransEvents_ClickInEventHandler handler);
    }

    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _TransEvents_SinkHelper : _TransEvents
    {
        /// <summary>
        /// Stays null until add_ClickIn sets it after Advise succeeds; ClickIn skips the call while
        /// it is null.
        /// </summary>
        public _TransEvents_ClickInEventHandler m_ClickInDelegate;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise, needed to Unadvise this exact sink.
        /// </summary>
        public int m_dwCookie;

        public void ClickIn(int x, int y)
        {
            if (m_ClickInDelegate != null)
                m_ClickInDelegate(x, y);
        }

        internal _TransEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ClickInDelegate = null;
        }
    }

    /// <summary>
    /// One instance serves one event source; each handler gets its own sink helper and connection,
    /// not a shared multicast delegate.
    /// </summary>
    internal sealed class _TransEvents_EventProvider : _TransEvents_Event, IDisposable
    {
        /// <summary>
        /// Set only by the constructor; Init queries it each time a new connection point is needed.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            IConnectionPoint connectionPoint = null;
            // The 16 bytes form the interface ID under which the connection point is looked up.
            Guid riid = new Guid(new byte[16]
            {
        119,
        198,
        187,
        76,
        127,
        80,
        208,
        17,
        185,
        139,
        37,
        154,
        147,
        43,
        82,
        17
            });
            m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            // A new list goes with the new connection point, because the other methods always
            // clear both together.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_ClickIn(_TransEvents_ClickInEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // Connects lazily on the first subscription, and again after the last sink was
                // removed or connections were released, since those paths null the connection
                // point.
                if (m_ConnectionPoint == null)
                    this.Init();
                _TransEvents_SinkHelper transEventsSinkHelper = new _TransEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise runs before the helper is stored, so if it throws, the exception
                // propagates and nothing is added to the list.
                m_ConnectionPoint.Advise(transEventsSinkHelper, out pdwCookie);
                transEventsSinkHelper.m_dwCookie = pdwCookie;
                transEventsSinkHelper.m_ClickInDelegate = handler;
                m_aEventSinkHelpers.Add(transEventsSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void remove_ClickIn(_TransEvents_ClickInEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // Null means nothing was subscribed yet or the last sink was already released.
                if (m_aEventSinkHelpers == null)
                    return;
                int count = m_aEventSinkHelpers.Count;
                int index = 0;
                if (0 >= count)
                    return;
                while (true)
                {
                    _TransEvents_SinkHelper eventSinkHelper = (_TransEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Delegate Equals compares target and method, so a handler equal to one passed
                    // to add_ClickIn matches; only the first match is removed, even when the same
                    // handler was added twice.
                    if (eventSinkHelper.m_ClickInDelegate != null && eventSinkHelper.m_ClickInDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                        // count was read before RemoveAt: with one sink, count is 1, the list is
                        // now empty and the connection point is released; with two sinks, count is
                        // 2 and the connection stays.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                    else
                    {
                        ++index;
                        if (index >= count)
                            break;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Casting a COM object queries for the interface, so a source without connection points
        /// fails here with InvalidCastException.
        /// </summary>
        public _TransEvents_EventProvider(object typedObjectToConvert)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)typedObjectToConvert;
        }

        public void Dispose()
        {
            ReleaseConnections();
            // The fields are already null, so the finalizer would have nothing left to do.
            GC.SuppressFinalize(this);
        }

        ~_TransEvents_EventProvider()
        {
            ReleaseConnections();
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point, as remove_ClickIn
        /// does for the last one. Errors are dropped: this also runs on the finalizer thread, where
        /// an exception would end the process.
        /// </summary>
        private void ReleaseConnections()
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    return;
                foreach (_TransEvents_SinkHelper eventSinkHelper in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                Marshal.ReleaseComObject(m_ConnectionPoint);
            }
            catch (Exception)
            {
            }
            finally
            {
                // Cleared in finally even after an error, so a later add_ClickIn starts over
                // through Init and a repeated release finds nothing to do.
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                Monitor.Exit(this);
            }
        }
    }
}
