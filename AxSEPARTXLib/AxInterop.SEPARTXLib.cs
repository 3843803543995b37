/*
 * Wraps an ActiveX control as a Windows Forms control by deriving from AxHost and forwarding each
 * property and method to the COM interface held in ocx. AxHost drives the setup. AttachInterfaces
 * casts the created control into ocx, CreateSink then connects an AxSEpartXEventMulticaster to the
 * control's event connection point, and DetachSink disconnects it. Until ocx is set, nearly every
 * member throws InvalidActiveXStateException, while BackColor falls back to the base value
 * instead. A ReadyStateChange callback from the control passes through the multicaster, which
 * wraps the int in an event object and has the host raise its public event.
 */
namespace AxSEPARTXLib {
    using System;
    using System.ComponentModel;
    using Microsoft.Win32;
    using System.Runtime.InteropServices;
    using System.Drawing;
    using System.Windows.Forms;
    
    
    /// <summary>
    /// AxHost class for SEpartX
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [ClsidAttribute("{e03935a5-fbad-11d0-8ac7-0800362fb302}")]
    public class AxSEpartX : AxHost {
        
        /// <summary>
        /// The control's dispatch interface. It stays null until AttachInterfaces succeeds, and
        /// every forwarding member checks it before calling through.
        /// </summary>
        private SEPARTXLib._DSEpartX ocx;
        
        /// <summary>
        /// Sink object handed to the control's connection point. It is created in CreateSink and
        /// kept in this field so it lives as long as the connection.
        /// </summary>
        private AxSEpartXEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Connection handle from CreateSink, used by DetachSink to break the event link. It stays
        /// null if CreateSink failed before assigning it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// The string given to the base constructor is the same class id as in the ClsidAttribute,
        /// and AxHost uses it to create the COM object.
        /// </summary>
        public AxSEpartX() : 
                base("e03935a5-fbad-11d0-8ac7-0800362fb302") {
            // Registers AboutBox so AxHost can show the control's About dialog, for example from
            // the designer's About verb.
            SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(AboutBox));
        }
        
        /// <summary>
        /// Forwards straight to the control. Hidden keeps the designer from writing the value into
        /// form code, because reading it with no live control would throw; the same attribute is
        /// used on the other forwarded properties.
        /// </summary>
        [DispId(1)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string DisplayMode {
            get {
                // Both accessors refuse to run before the control is attached, and the exception
                // names the property and whether a get or a set was attempted.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayMode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayMode;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DisplayMode", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayMode = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual string ViewType {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ViewType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ViewType;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ViewType", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ViewType = value;
            }
        }
        
        [DispId(3)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string MouseAction {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MouseAction", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MouseAction;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("MouseAction", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MouseAction = value;
            }
        }
        
        [DispId(4)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoFit {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoFit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoFit", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoFit = value;
            }
        }
        
        [DispId(5)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ViewPerspective {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ViewPerspective", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ViewPerspective;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ViewPerspective", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ViewPerspective = value;
            }
        }
        
        /// <summary>
        /// Read-only on this wrapper. -525 is the standard OLE stock dispatch id for ready state,
        /// the same value the ReadyStateChange event reports.
        /// </summary>
        [DispId(-525)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ReadyState {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ReadyState", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReadyState;
            }
        }
        
        [DispId(6)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string PartFile {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PartFile", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PartFile;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PartFile", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PartFile = value;
            }
        }
        
        /// <summary>
        /// Overrides the base colour so the host and the control agree. The COM side holds the
        /// colour as a 32-bit OLE colour, which the ComAliasName records.
        /// </summary>
        [ComAliasName("System.UInt32")]
        [BrowsableAttribute(true)]
        [DispId(-501)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color BackColor {
            get {
                // Reads from the control only when it exists and AxHost reports its properties
                // valid. Otherwise it returns the value stored on the base, so reading before the
                // control is created does not throw.
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    return GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set {
                // The base is set first so the colour is kept even while ocx is null. When ocx
                // exists, the same colour is converted to an OLE colour and pushed to the control.
                base.BackColor = value;
                if ((this.ocx != null)) {
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        [DispId(7)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShowToolbar {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ShowToolbar", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowToolbar;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ShowToolbar", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowToolbar = value;
            }
        }
        
        [DispId(13)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShowTreeViewWindow {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ShowTreeViewWindow", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowTreeViewWindow;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ShowTreeViewWindow", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowTreeViewWindow = value;
            }
        }
        
        /// <summary>
        /// Unlike BackColor, this colour has no fallback and throws without the control. Values are
        /// converted between Color and OLE colour on every get and set.
        /// </summary>
        [DispId(14)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        public virtual Color BackColor2D {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BackColor2D", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.BackColor2D);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BackColor2D", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BackColor2D = GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// -504 is the stock OLE border style id. The short is passed through as is, with no range
        /// check on this side.
        /// </summary>
        [DispId(-504)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short BorderStyle {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Raised through RaiseOnReadyStateChange whenever the control reports a new ready state.
        /// </summary>
        public event _DSEpartXEvents_ReadyStateChangeEventHandler ReadyStateChange;
        
        public virtual void AboutBox() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// Returns the control's bool result unchanged.
        /// </summary>
        public virtual bool SaveImageAs() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("SaveImageAs", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SaveImageAs();
        }
        
        public virtual void PrintOut() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("PrintOut", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // This overload leaves the control's optional argument out. Missing.Value, passed
            // through a reflective call on the interface, makes COM interop omit the argument so
            // the control applies its own default.
            object[] paramsArray =  new object[] {
                    System.Reflection.Missing.Value};
            object[] @params = ((object[])(paramsArray));
            Type targ = typeof(SEPARTXLib._DSEpartX);
            System.Reflection.MethodInfo methInfo = targ.GetMethod("PrintOut");
            methInfo.Invoke(ocx, @params);
        }
        
        /// <summary>
        /// Passes the caller's argument through as an object, so the control alone decides how to
        /// interpret it.
        /// </summary>
        public virtual void PrintOut(object noPrintDialog) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("PrintOut", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintOut(noPrintDialog);
        }
        
        /// <summary>
        /// Returns the control's bool result unchanged, like SaveImageAs.
        /// </summary>
        public virtual bool CopyEMFToClipboard() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("CopyEMFToClipboard", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CopyEMFToClipboard();
        }
        
        public virtual void Redraw() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Redraw", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Redraw();
        }
        
        public virtual void Fit() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Fit", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Fit();
        }
        
        /// <summary>
        /// Needs ocx already set by AttachInterfaces, because the connection point is looked up on
        /// the control. Any failure is swallowed, which leaves the host without events but still
        /// usable for properties and methods.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxSEpartXEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(SEPARTXLib._DSEpartXEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Any exception is caught so teardown continues. This includes the one from a null cookie
        /// when CreateSink failed.
        /// </summary>
        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// GetOcx returns the created COM object, and the cast to the dispatch interface fills ocx.
        /// If the cast fails, the exception is swallowed and ocx stays null, so later member calls
        /// throw InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((SEPARTXLib._DSEpartX)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Called by the multicaster on each callback. The null check covers the case where no
        /// handler is subscribed, in which case the notification is dropped.
        /// </summary>
        internal void RaiseOnReadyStateChange(object sender, _DSEpartXEvents_ReadyStateChangeEvent e) {
            if ((this.ReadyStateChange != null)) {
                this.ReadyStateChange(sender, e);
            }
        }
    }
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    public delegate void _DSEpartXEvents_ReadyStateChangeEventHandler(object sender, _DSEpartXEvents_ReadyStateChangeEvent e);
    
    /// <summary>
    /// Event data for ReadyStateChange notifications
    /// </summary>
    public class _DSEpartXEvents_ReadyStateChangeEvent {
        
        /// <summary>
        /// The new ready state exactly as the control sent it, exposed as a public field.
        /// </summary>
        public int readyState;
        
        public _DSEpartXEvents_ReadyStateChangeEvent(int readyState) {
            this.readyState = readyState;
        }
    }
    
    /// <summary>
    /// Event sink for SEpartX
    /// </summary>
    public class AxSEpartXEventMulticaster : SEPARTXLib._DSEpartXEvents {
        
        /// <summary>
        /// Host that receives the forwarded events. It is set once in the constructor.
        /// </summary>
        private AxSEpartX parent;
        
        public AxSEpartXEventMulticaster(AxSEpartX parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// Implements the COM event interface method. Each call builds a fresh event object and
        /// passes the host, not this sink, as sender, so handlers see the control they subscribed
        /// to.
        /// </summary>
        public virtual void ReadyStateChange(int readyState) {
            _DSEpartXEvents_ReadyStateChangeEvent readyStateChangeEvent = new _DSEpartXEvents_ReadyStateChangeEvent(readyState);
            this.parent.RaiseOnReadyStateChange(this.parent, readyStateChangeEvent);
        }
    }
}
