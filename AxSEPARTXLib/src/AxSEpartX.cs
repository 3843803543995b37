/*
 * Hosts a COM ActiveX control on a Windows Forms surface through AxHost, so managed code can read
 * and write its properties, call its methods and receive its ReadyStateChange event. AxHost hands
 * the created COM object to AttachInterfaces, which stores it in the ocx field. Every forwarding
 * member checks ocx and throws InvalidActiveXStateException while it is null; BackColor instead
 * falls back to the base control. CreateSink connects an AxSEpartXEventMulticaster to the
 * control's event interface, and DetachSink disconnects it. Calls from COM reach the multicaster,
 * which wraps the argument in an event object and raises the host's public event through
 * RaiseOnReadyStateChange.
 */
namespace AxSEPARTXLib
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    
    
    /// <summary>
    /// The class identifier here must match the string the constructor passes to AxHost, because
    /// both select the COM class to create. DesignTimeVisible lets the designer show the control.
    /// </summary>
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{e03935a5-fbad-11d0-8ac7-0800362fb302}")]
    public class AxSEpartX : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Typed COM interface of the hosted control. It is null until AttachInterfaces succeeds,
        /// and it stays null if the cast there fails, which makes every member below throw.
        /// </summary>
        private SEPARTXLib._DSEpartX ocx;
        
        /// <summary>
        /// Sink object handed to COM by CreateSink and held here for as long as that connection
        /// exists.
        /// </summary>
        private AxSEpartXEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Connection handle returned when the sink is attached. DetachSink uses it to disconnect,
        /// and it stays null if CreateSink failed.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Passes the class identifier to AxHost, which creates the COM object from it later, when
        /// the handle is made, rather than here.
        /// </summary>
        public AxSEpartX() : 
                base("e03935a5-fbad-11d0-8ac7-0800362fb302")
        {
            // Registers AboutBox as the handler AxHost calls when the designer asks for an about
            // box. That call throws if no control is attached yet.
            SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(this.AboutBox));
        }
        
        /// <summary>
        /// DispId is the dispatch identifier the control uses for this member. Hidden stops the
        /// designer from writing the value into generated initialization code, so it can only be
        /// set by code at run time. The same pair appears on the properties below.
        /// </summary>
        [DispIdAttribute(1), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string DisplayMode
        {
            get
            {
                // Every forwarding member follows this guard. With no COM object attached, it
                // throws an exception naming the member and whether it was a get, a set or a call,
                // instead of failing on the null field.
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "DisplayMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // The string passes through unchanged in both directions. Any checking of allowed
                // values happens inside the control, not here.
                return this.ocx.DisplayMode;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "DisplayMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayMode = value;
            }
        }
        
        [DispIdAttribute(2), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string ViewType
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ViewType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ViewType;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ViewType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ViewType = value;
            }
        }
        
        [DispIdAttribute(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string MouseAction
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "MouseAction", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MouseAction;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "MouseAction", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MouseAction = value;
            }
        }
        
        /// <summary>
        /// Plain bool forwarding. The same guard-then-forward shape repeats for every property that
        /// follows, except BackColor.
        /// </summary>
        [DispIdAttribute(4), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoFit
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "AutoFit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoFit;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "AutoFit", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoFit = value;
            }
        }
        
        [DispIdAttribute(5), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ViewPerspective
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ViewPerspective", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ViewPerspective;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ViewPerspective", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ViewPerspective = value;
            }
        }
        
        /// <summary>
        /// This property has only a getter, so no value can be pushed to the control. The
        /// ReadyStateChange event below carries an int readyState from the control.
        /// </summary>
        [DispIdAttribute(-525), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int ReadyState
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ReadyState", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReadyState;
            }
        }
        
        /// <summary>
        /// The path string is forwarded as given. Whatever the control does with a null or empty
        /// value is decided on the COM side.
        /// </summary>
        [DispIdAttribute(6), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string PartFile
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "PartFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PartFile;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "PartFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PartFile = value;
            }
        }
        
        /// <summary>
        /// Overrides the base Control property instead of adding a new one, and Browsable shows it
        /// in the property grid. ComAliasName marks the COM-side type as an unsigned 32-bit color.
        /// </summary>
        [DispIdAttribute(-501), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(true)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public override Color BackColor
        {
            get
            {
                // Reads from the control only when it is attached and AxHost reports its
                // properties valid. Otherwise it returns the value stored in the base control, so
                // reading before creation does not throw.
                if (((this.ocx != null) 
                            && this.PropsValid()))
                {
                    return GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set
            {
                // The base value is stored first. That keeps the setting even with no control
                // attached, and the getter returns it until the control is ready.
                base.BackColor = value;
                if ((this.ocx != null))
                {
                    // Converts the Color to the OLE color integer the COM property takes. For
                    // example, Color.Red becomes 0x000000FF, since OLE colors keep red in the low
                    // byte.
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        [DispIdAttribute(7), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShowToolbar
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ShowToolbar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowToolbar;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ShowToolbar", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowToolbar = value;
            }
        }
        
        [DispIdAttribute(13), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShowTreeViewWindow
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ShowTreeViewWindow", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowTreeViewWindow;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ShowTreeViewWindow", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowTreeViewWindow = value;
            }
        }
        
        [DispIdAttribute(15), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShowWebPartsButtons
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ShowWebPartsButtons", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowWebPartsButtons;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "ShowWebPartsButtons", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowWebPartsButtons = value;
            }
        }
        
        [DispIdAttribute(16), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string WebPartPageURL
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "WebPartPageURL", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.WebPartPageURL;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "WebPartPageURL", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.WebPartPageURL = value;
            }
        }
        
        [DispIdAttribute(17), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string WebPartCurrentURL
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "WebPartCurrentURL", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.WebPartCurrentURL;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "WebPartCurrentURL", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.WebPartCurrentURL = value;
            }
        }
        
        /// <summary>
        /// Unlike BackColor, this color property throws when no control is attached and has no base
        /// value to fall back on.
        /// </summary>
        [DispIdAttribute(14), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        public virtual Color BackColor2D
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "BackColor2D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Converts the control's OLE color integer back to a Color, the reverse of the
                // conversion in the setter.
                return GetColorFromOleColor(this.ocx.BackColor2D);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "BackColor2D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BackColor2D = GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// The int is forwarded without any range check, so the meaning and validity of each value
        /// is defined by the control alone.
        /// </summary>
        [DispIdAttribute(18), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int SheetmetalModelType
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "SheetmetalModelType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SheetmetalModelType;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "SheetmetalModelType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SheetmetalModelType = value;
            }
        }
        
        /// <summary>
        /// Declared as short to match the COM property type. It is a separate member, not the
        /// Windows Forms BorderStyle enum.
        /// </summary>
        [DispIdAttribute(-504), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short BorderStyle
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "BorderStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                            "BorderStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Raised through RaiseOnReadyStateChange when the control calls the sink. It has no
        /// subscribers until application code attaches them.
        /// </summary>
        public event _DSEpartXEvents_ReadyStateChangeEventHandler ReadyStateChange;
        
        /// <summary>
        /// Forwards the call unchanged once the guard passes. The guard is the only logic the
        /// wrapper adds.
        /// </summary>
        public virtual void Fit()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                        "Fit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Fit();
        }
        
        public virtual void Redraw()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                        "Redraw", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Redraw();
        }
        
        /// <summary>
        /// Returns the control's bool result unchanged. What true or false means is decided by the
        /// control.
        /// </summary>
        public virtual bool CopyEMFToClipboard()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                        "CopyEMFToClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool returnValue = this.ocx.CopyEMFToClipboard();
            return returnValue;
        }
        
        public virtual void PrintOut()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                        "PrintOut", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The argument array holds Missing.Value, so invoking through reflection leaves the
            // optional parameter unsupplied and the control uses its own default.
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            System.Type type = typeof(SEPARTXLib._DSEpartX);
            // Looks the method up by name on the COM interface type, then invokes it on the ocx
            // object with the one-element array above.
            System.Reflection.MethodInfo invokee = type.GetMethod("PrintOut");
            invokee.Invoke(this.ocx, paramsArray);
        }
        
        /// <summary>
        /// Hands the caller's object to the optional parameter as is, with no type conversion or
        /// null check.
        /// </summary>
        public virtual void PrintOut(object noPrintDialog)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                        "PrintOut", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintOut(noPrintDialog);
        }
        
        /// <summary>
        /// Returns the control's bool result unchanged, the same pattern as CopyEMFToClipboard.
        /// </summary>
        public virtual bool SaveImageAs()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                        "SaveImageAs", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool returnValue = this.ocx.SaveImageAs();
            return returnValue;
        }
        
        /// <summary>
        /// Called directly or through the delegate registered in the constructor. Either way it
        /// needs an attached control.
        /// </summary>
        public virtual void AboutBox()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(
                        "AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// Reads this.ocx, so it depends on AttachInterfaces having stored the COM object before
        /// AxHost calls it.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                // A new multicaster is made on each call, holding a back-reference to this host so
                // COM callbacks can reach the public event.
                this.eventMulticaster = new AxSEpartXEventMulticaster(this);
                // Attaches the multicaster to the control's connection point for the event
                // interface. Any failure is swallowed below, leaving the control usable but
                // raising no events.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(SEPARTXLib._DSEpartXEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Disconnecting stops COM from calling the multicaster.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                // Any exception here is swallowed, including when CreateSink never produced a
                // cookie.
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// AxHost calls this to let the wrapper take its typed interface from the created COM
        /// object.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // A failed cast is swallowed, so ocx stays null and the members above throw
                // InvalidActiveXStateException rather than this method failing.
                this.ocx = ((SEPARTXLib._DSEpartX)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Internal so that only code in this assembly, in practice the multicaster, can raise the
        /// event, passing the host as sender.
        /// </summary>
        internal void RaiseOnReadyStateChange(object sender, _DSEpartXEvents_ReadyStateChangeEvent e)
        {
            // With no handlers attached the callback is dropped, since invoking a null delegate
            // would throw.
            if (ReadyStateChange != null)
            {
                ReadyStateChange(sender, e);
            }
        }
    }
    
    /// <summary>
    /// Argument object for ReadyStateChange. It carries only the int value the control passed to
    /// the sink.
    /// </summary>
    public class _DSEpartXEvents_ReadyStateChangeEvent
    {
        
        /// <summary>
        /// A public field rather than a property, set once by the constructor from the callback
        /// argument.
        /// </summary>
        public int readyState;
        
        public _DSEpartXEvents_ReadyStateChangeEvent(int readyState)
        {
            this.readyState = readyState;
        }
    }
    
    /// <summary>
    /// ClassInterfaceType.None stops COM from seeing a generated class interface, so callers reach
    /// this object only through the event interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxSEpartXEventMulticaster : SEPARTXLib._DSEpartXEvents
    {
        /// <summary>
        /// The host whose event is raised. It is set once in the constructor and never changed.
        /// </summary>
        private AxSEpartX parent;

        public AxSEpartXEventMulticaster(AxSEpartX parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Called by the COM control through the event interface connected in CreateSink, with the
        /// new state as a plain int.
        /// </summary>
        public virtual void ReadyStateChange(int readyState)
        {
            _DSEpartXEvents_ReadyStateChangeEvent e =
                new _DSEpartXEvents_ReadyStateChangeEvent(
                    readyState);
            // Passes the parent as sender, so handlers see the host control rather than this sink
            // object.
            this.parent.RaiseOnReadyStateChange(this.parent, e);
        }
    }

    /// <summary>
    /// Handler signature for ReadyStateChange, following the sender-plus-argument shape of Windows
    /// Forms events.
    /// </summary>
    public delegate void _DSEpartXEvents_ReadyStateChangeEventHandler(object sender, _DSEpartXEvents_ReadyStateChangeEvent e);
}
