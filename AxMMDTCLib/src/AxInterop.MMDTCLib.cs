/*
 * Wraps two ActiveX controls as Windows Forms controls by deriving from AxHost. Once AxHost calls
 * AttachInterfaces, the control's COM object is held as a typed interface, and each
 * AxPageTransitions property forwards to it, throwing InvalidActiveXStateException while it is
 * absent. Events flow the other way: CreateSink registers a multicaster on the control's
 * _TransEvents connection point, and the control calls the multicaster's ClickIn. That packs the
 * coordinates into an event object and raises the wrapper's ClickIn event with the wrapper as
 * sender. DetachSink undoes the registration through the stored cookie.
 */
namespace AxMMDTCLib {
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using MMDTCLib;
    
    
    /// <summary>
    /// DefaultEvent makes ClickIn the event a designer wires up when the control is double-clicked.
    /// </summary>
    [DefaultEvent("ClickIn")]
    [ClsidAttribute("{8ea785b1-4738-11d1-b47c-00a0c959bb15}")]
    [DesignTimeVisible(true)]
    public class AxPageTransitions : AxHost {
        
        /// <summary>
        /// Set only by AttachInterfaces and null before that or if the cast there fails, so every
        /// property accessor below tests it before forwarding.
        /// </summary>
        private IPageTransitions ocx;
        
        /// <summary>
        /// Built in CreateSink and held here while the connection point refers to it.
        /// </summary>
        private AxPageTransitionsEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Returned by the connection-point registration and needed by DetachSink to disconnect; it
        /// stays null if CreateSink never ran or failed before assignment.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// The same class id as in ClsidAttribute, in the brace-less string form AxHost takes to
        /// create the control.
        /// </summary>
        public AxPageTransitions() : 
                base("8ea785b1-4738-11d1-b47c-00a0c959bb15") {
        }
        
        /// <summary>
        /// Hidden serialization keeps the designer from writing this value into generated code,
        /// since it lives in the ActiveX control; DispId gives the dispatch id used for the member.
        /// </summary>
        [DispId(1)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short PageTransitionEnter {
            get {
                // A null ocx means the control is not yet created or its interface could not be
                // obtained.
                if ((this.ocx == null)) {
                    // The exception names the property and whether a get or set was attempted, so
                    // callers can tell which access failed.
                    throw new AxHost.InvalidActiveXStateException("PageTransitionEnter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PageTransitionEnter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransitionEnter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PageTransitionEnter = value;
            }
        }
        
        /// <summary>
        /// Exit counterpart of PageTransitionEnter, with the same null check and straight
        /// forwarding.
        /// </summary>
        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short PageTransitionExit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransitionExit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PageTransitionExit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransitionExit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PageTransitionExit = value;
            }
        }
        
        /// <summary>
        /// Passed through unchanged; no range is checked on this side, so any limits come from the
        /// control.
        /// </summary>
        [DispId(3)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double PageTransDurationEnter {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransDurationEnter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PageTransDurationEnter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransDurationEnter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PageTransDurationEnter = value;
            }
        }
        
        [DispId(4)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double PageTransDurationExit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransDurationExit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PageTransDurationExit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransDurationExit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PageTransDurationExit = value;
            }
        }
        
        /// <summary>
        /// Like the durations, stored and validated only by the control.
        /// </summary>
        [DispId(5)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int PageTransBlendEnter {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransBlendEnter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PageTransBlendEnter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransBlendEnter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PageTransBlendEnter = value;
            }
        }
        
        [DispId(6)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int PageTransBlendExit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransBlendExit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PageTransBlendExit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PageTransBlendExit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PageTransBlendExit = value;
            }
        }
        
        /// <summary>
        /// The site group (dispatch ids 7 to 12) mirrors the page group (1 to 6) type for type:
        /// short transition, double duration, int blend, each for enter and exit.
        /// </summary>
        [DispId(7)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short SiteTransitionEnter {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransitionEnter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SiteTransitionEnter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransitionEnter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SiteTransitionEnter = value;
            }
        }
        
        [DispId(8)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short SiteTransitionExit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransitionExit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SiteTransitionExit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransitionExit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SiteTransitionExit = value;
            }
        }
        
        [DispId(9)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double SiteTransDurationEnter {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransDurationEnter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SiteTransDurationEnter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransDurationEnter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SiteTransDurationEnter = value;
            }
        }
        
        [DispId(10)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double SiteTransDurationExit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransDurationExit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SiteTransDurationExit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransDurationExit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SiteTransDurationExit = value;
            }
        }
        
        [DispId(11)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int SiteTransBlendEnter {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransBlendEnter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SiteTransBlendEnter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransBlendEnter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SiteTransBlendEnter = value;
            }
        }
        
        [DispId(12)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int SiteTransBlendExit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransBlendExit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SiteTransBlendExit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("SiteTransBlendExit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SiteTransBlendExit = value;
            }
        }
        
        /// <summary>
        /// Read-only: the wrapper exposes no setter, so only the control can change this value.
        /// </summary>
        [DispId(13)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int IsBroken {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("IsBroken", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsBroken;
            }
        }
        
        /// <summary>
        /// Raised through RaiseOnClickIn when the control fires its ClickIn.
        /// </summary>
        public event _TransEvents_ClickInEventHandler ClickIn;
        
        /// <summary>
        /// Called by AxHost to hook up events; it must run after AttachInterfaces, because the
        /// cookie is built against ocx.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxPageTransitionsEventMulticaster(this);
                // The event interface type picks the connection point, and the multicaster must
                // implement it for the registration to succeed.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(MMDTCLib._TransEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Called by AxHost to unhook events, paired with CreateSink.
        /// </summary>
        protected override void DetachSink() {
            try {
                 // If CreateSink failed, cookie is null and the resulting exception is caught by
                 // the empty handler, so detaching never throws.
                 this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Called by AxHost once the ActiveX object exists, to obtain the typed interface every
        /// member here relies on.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                // If the object does not implement IPageTransitions the cast throws, the handler
                // swallows it, and ocx stays null, so later property access throws
                // InvalidActiveXStateException.
                this.ocx = ((IPageTransitions)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }

        /// <summary>
        /// Entry point for the multicaster, internal so only this assembly can raise the public
        /// event.
        /// </summary>
        internal void RaiseOnClickIn(System.Object sender, _TransEvents_ClickInEvent e) {
            // With no subscribers the call is skipped, so a click with no handlers is silently
            // dropped.
            if ((this.ClickIn != null)) {
                this.ClickIn(sender, e);
            }
        }
    }
    
    /// <summary>
    /// Carries the two coordinates the control passed to ClickIn, as public fields with no further
    /// processing.
    /// </summary>
    public class _TransEvents_ClickInEvent  {
        
        public int x;
        
        public int y;
        
        public _TransEvents_ClickInEvent(int x, int y) {
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// ClassInterfaceType.None exposes only the implemented _TransEvents interface to COM, which is
    /// what the connection point calls.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxPageTransitionsEventMulticaster : MMDTCLib._TransEvents {
        
        /// <summary>
        /// The wrapper whose ClickIn event this sink raises; set once in the constructor.
        /// </summary>
        private AxPageTransitions parent;
        
        public AxPageTransitionsEventMulticaster(AxPageTransitions parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// Invoked by the ActiveX control. For example, ClickIn(10, 20) builds an event object with
        /// x = 10 and y = 20 and hands it to the parent.
        /// </summary>
        public virtual void ClickIn(int x, int y) {
            _TransEvents_ClickInEvent e = new _TransEvents_ClickInEvent(x, y);
            // The parent is passed as sender, so handlers see the wrapper control rather than this
            // sink.
            parent.RaiseOnClickIn(parent, e);
        }
    }
    
    /// <summary>
    /// Hosts the second control; it obtains its interface but exposes no properties or events
    /// through the wrapper.
    /// </summary>
    [ClsidAttribute("{61eaa0f0-4988-11d1-8c43-00a0c959bc0a}")]
    [DesignTimeVisible(true)]
    public class AxTimeLines : AxHost {
        
        private ITimeLines ocx;
        
        public AxTimeLines() : 
                base("61eaa0f0-4988-11d1-8c43-00a0c959bc0a") {
        }
        
        /// <summary>
        /// As in AxPageTransitions, a failed cast leaves ocx null without raising an error.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((ITimeLines)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
    
    /// <summary>
    /// Handler signature for ClickIn; the event object carries the x and y coordinates.
    /// </summary>
    public delegate void _TransEvents_ClickInEventHandler(object sender, _TransEvents_ClickInEvent e);
}
