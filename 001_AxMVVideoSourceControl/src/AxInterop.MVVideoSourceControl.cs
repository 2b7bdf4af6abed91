/*
 * Seven COM controls are wrapped as AxHost-derived host controls, each pinned to one class id that
 * it passes to the base constructor. AttachInterfaces casts the object from GetOcx() to the
 * control's interface and stores it in ocx. CreateSink then connects an event multicaster to that
 * object and keeps the resulting cookie, which DetachSink disconnects, so the three hooks only
 * work in that order. Every forwarding property and method except Enabled throws
 * InvalidActiveXStateException while ocx is null. Enabled instead falls back to the host's own
 * value. Five of the classes expose events through null-checked internal Raise methods.
 */
namespace AxMVVideoSourceControl
{
    using System;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using AxHost = AxHosting.AxHost;
    
    
    /// <summary>
    /// Hosts a paged property control. Init prepares it with a filter name, a control object and a
    /// page count, and Activate, Apply and ReleasePages act on those pages. CurrentPage reads or
    /// moves the current page. The class id here and the string passed to the base constructor are
    /// the same id.
    /// </summary>
    [AxHost.ClsidAttribute("{3b70e928-6ceb-47a7-bb1b-58b506e2b528}")]
    [DesignTimeVisibleAttribute(true)]
    [DefaultEventAttribute("OnStatusDirty")]
    public class AxMVFilterPropertyControl : AxHost
    {
        
        /// <summary>
        /// Typed interface to the hosted object. It stays null until AttachInterfaces succeeds, and
        /// every forwarding member tests it before use.
        /// </summary>
        private MVVideoSourceControl.IMVFilterPropertyControl ocx;
        
        /// <summary>
        /// Sink object handed to the connection point. The field keeps a reference to it on the
        /// host for as long as the connection exists.
        /// </summary>
        private AxMVFilterPropertyControlEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Assigned by CreateSink and used by DetachSink. If CreateSink failed before assigning it,
        /// it keeps its previous value, which is null the first time.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The id is given here in string form without braces; it is the same value as the
        /// ClsidAttribute on the class.
        /// </summary>
        public AxMVFilterPropertyControl() :
                base("3b70e928-6ceb-47a7-bb1b-58b506e2b528")
        {
        }

        [BindableAttribute(BindableSupport.Yes)]
        [DispId(-514)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                // Reads the control's own state only when the interface is attached and
                // PropsValid() returns true. In every other case it returns the value stored on
                // the host.
                if (ocx != null && PropsValid())
                    return ocx.Enabled;
                else
                    return base.Enabled;
            }
            set
            {
                // The host value is set first and unconditionally, so a value assigned before
                // attachment is kept on the host even though nothing is forwarded to the control.
                base.Enabled = value;
                if (ocx != null)
                    ocx.Enabled = value;
            }
        }

        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int CurrentPage
        {
            get
            {
                // Unlike Enabled, CurrentPage has no fallback. Reading or writing it before
                // attachment throws InvalidActiveXStateException, naming the property and the
                // access kind.
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("CurrentPage", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CurrentPage;
            }
            set
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("CurrentPage", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CurrentPage = value;
            }
        }

        public event System.EventHandler OnStatusDirty;
        
        public event System.EventHandler OnStatusValidate;

        /// <summary>
        /// Forwards straight to the control without checking arguments, so filter, control and
        /// pages reach the COM object exactly as given.
        /// </summary>
        public virtual void Init(string filter, object control, int pages)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Init(filter, control, pages);
        }
        
        public virtual void Apply(bool allPages)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Apply", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Apply(allPages);
        }
        
        public virtual void Activate()
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Activate", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Activate();
        }
        
        /// <summary>
        /// Takes the same three inputs as Init and returns width and height through out parameters
        /// filled by the control. When ocx is null the method leaves by the throw, so the outs are
        /// never assigned.
        /// </summary>
        public virtual void GetMaxSize(string filter, object control, int pages, out int width, out int height)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("GetMaxSize", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.GetMaxSize(filter, control, pages, out width, out height);
        }
        
        public virtual void ReleasePages()
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("ReleasePages", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ReleasePages();
        }

        /// <summary>
        /// Connects to ocx, so it needs AttachInterfaces to have run first. An exception from
        /// either step is caught and dropped, which leaves the host running without an assigned
        /// cookie.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxMVFilterPropertyControlEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._IMVFilterPropertyControlEvents));
            }
            catch (Exception)
            {
            }
        }
        
        /// <summary>
        /// If CreateSink never assigned cookie, calling Disconnect on null throws
        /// NullReferenceException. That exception, like one from a failing Disconnect, ends in the
        /// empty catch.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }
        
        protected override void AttachInterfaces()
        {
            try
            {
                // The cast throws if the object from GetOcx() does not implement
                // IMVFilterPropertyControl. The catch then leaves ocx null, so every later
                // forwarding call throws InvalidActiveXStateException instead.
                ocx = ((MVVideoSourceControl.IMVFilterPropertyControl)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Checks for subscribers first, so raising with no handlers does nothing. The sender and
        /// args are passed through unchanged rather than replaced by this host.
        /// </summary>
        internal void RaiseOnOnStatusDirty(object sender, System.EventArgs e)
        {
            if (this.OnStatusDirty != null)
                this.OnStatusDirty(sender, e);
        }
        
        /// <summary>
        /// Same pattern for OnStatusValidate. Handlers run synchronously on the calling thread, in
        /// the order they were added.
        /// </summary>
        internal void RaiseOnOnStatusValidate(object sender, System.EventArgs e)
        {
            if (this.OnStatusValidate != null)
                this.OnStatusValidate(sender, e);
        }
    }
    
    /// <summary>
    /// Hosts a frame-rate selector that is set up from a source filter name and a control object.
    /// Its one data property is FrameInterval, a double, and its default event is
    /// SelectedFramerateChanged.
    /// </summary>
    [AxHost.ClsidAttribute("{5c3c4907-64e6-4378-ae4f-5a85ffc6da21}")]
    [DesignTimeVisibleAttribute(true)]
    [DefaultEventAttribute("SelectedFramerateChanged")]
    public class AxMVFrameRateComboBox : AxHost
    {
        
        private MVVideoSourceControl.IMVFrameRateComboBox ocx;
        
        private AxMVFrameRateComboBoxEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Connection to the frame-rate control's events. Only CreateSink writes it and only
        /// DetachSink reads it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        public AxMVFrameRateComboBox() :
                base("5c3c4907-64e6-4378-ae4f-5a85ffc6da21")
        {
        }

        [BindableAttribute(BindableSupport.Yes)]
        [DispId(-514)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                if (ocx != null && PropsValid())
                    return ocx.Enabled;
                else
                    return base.Enabled;
            }
            // Example: if Enabled is set to false before attachment, base stores false and nothing
            // is forwarded because ocx is null. The getter then returns false from base until ocx
            // is set and PropsValid() holds, and after that it reports the control's own value.
            set
            {
                base.Enabled = value;
                if (ocx != null)
                    ocx.Enabled = value;
            }
        }

        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual double FrameInterval
        {
            get
            {
                // The double is passed through unchanged. Nothing here checks units or range, so
                // those are up to the control.
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("FrameInterval", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.FrameInterval;
            }
            set
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("FrameInterval", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.FrameInterval = value;
            }
        }

        public event System.EventHandler SelectedFramerateChanged;

        /// <summary>
        /// Both arguments go to the control as given. Calling this before attachment throws rather
        /// than queuing the call.
        /// </summary>
        public virtual void Init(string sourceFilter, object control)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Init(sourceFilter, control);
        }

        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxMVFrameRateComboBoxEventMulticaster(this);
                // The third argument selects which outgoing interface of ocx the multicaster is
                // connected to. Here that is _IMVFrameRateComboBoxEvents.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._IMVFrameRateComboBoxEvents));
            }
            catch (Exception)
            {
            }
        }
        
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                ocx = ((MVVideoSourceControl.IMVFrameRateComboBox)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Raises SelectedFramerateChanged only when at least one handler is attached. Otherwise
        /// the call returns without effect.
        /// </summary>
        internal void RaiseOnSelectedFramerateChanged(object sender, System.EventArgs e)
        {
            if (this.SelectedFramerateChanged != null)
                this.SelectedFramerateChanged(sender, e);
        }
    }
    
    /// <summary>
    /// Hosts a slider that is set up from a single control object. It exposes only Enabled and a
    /// read-only HWND, and it declares no events, yet it still connects an event sink.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [AxHost.ClsidAttribute("{4b200389-3bef-44f2-b0f6-c46bf852ba60}")]
    public class AxMVSeekingSlider : AxHost
    {
        
        private MVVideoSourceControl.IMVSeekingSlider ocx;
        
        private AxMVSeekingSliderEventMulticaster eventMulticaster;
        
        private AxHost.ConnectionPointCookie cookie;

        public AxMVSeekingSlider() :
                base("4b200389-3bef-44f2-b0f6-c46bf852ba60")
        {
        }

        [BindableAttribute(BindableSupport.Yes)]
        [DispId(-514)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                if (ocx != null && PropsValid())
                    return ocx.Enabled;
                else
                    return base.Enabled;
            }
            set
            {
                base.Enabled = value;
                if (ocx != null)
                    ocx.Enabled = value;
            }
        }

        [Browsable(false)]
        [DispId(-515)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [BindableAttribute(BindableSupport.Yes)]
        [ComAliasNameAttribute("System.Int32")]
        public virtual int HWND
        {
            get
            {
                // Read-only, with no setter. Unlike Enabled it has no fallback, so reading it
                // before attachment throws.
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("HWND", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HWND;
            }
        }

        /// <summary>
        /// Takes only the control object. No filter name is passed, unlike the other hosts' Init
        /// methods.
        /// </summary>
        public virtual void Init(object control)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Init(control);
        }

        protected override void CreateSink()
        {
            try
            {
                // The multicaster is created even though this class declares no event for it to
                // raise.
                eventMulticaster = new AxMVSeekingSliderEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._IMVSeekingSliderEvents));
            }
            catch (Exception)
            {
            }
        }
        
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }
        
        protected override void AttachInterfaces()
        {
            try
            {
                // A failed cast leaves ocx null. From then on HWND and Init throw, and Enabled
                // serves the host's value.
                ocx = ((MVVideoSourceControl.IMVSeekingSlider)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }
    }
    
    /// <summary>
    /// Hosts a button that is set up with a filter name and a control object. Besides Enabled and
    /// HWND it forwards TabStop and Caption, and like the slider it declares no events.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [AxHost.ClsidAttribute("{f7fe02d9-3bc8-4460-b9c8-b3c0c26ccf8d}")]
    public class AxMVTriggerButton : AxHost
    {
        
        private MVVideoSourceControl.IMVTriggerButton ocx;
        
        private AxMVTriggerButtonEventMulticaster eventMulticaster;
        
        private AxHost.ConnectionPointCookie cookie;
        
        public AxMVTriggerButton() :
                base("f7fe02d9-3bc8-4460-b9c8-b3c0c26ccf8d")
        {
        }

        [BindableAttribute(BindableSupport.Yes)]
        [DispId(-514)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                if (ocx != null && PropsValid())
                    return ocx.Enabled;
                else
                    return base.Enabled;
            }
            set
            {
                base.Enabled = value;
                if (ocx != null)
                    ocx.Enabled = value;
            }
        }

        [Browsable(false)]
        [DispId(-515)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [BindableAttribute(BindableSupport.Yes)]
        [ComAliasNameAttribute("System.Int32")]
        public virtual int HWND
        {
            get
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("HWND", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HWND;
            }
        }

        [DispId(-516)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [BindableAttribute(BindableSupport.Yes)]
        [Browsable(true)]
        public virtual bool TabStop
        {
            get
            {
                // TabStop reads and writes only the control's flag. The host's own state is not
                // touched, in contrast with the Enabled setter.
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("TabStop", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.TabStop;
            }
            set
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("TabStop", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.TabStop = value;
            }
        }

        [DispId(-518)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [BindableAttribute(BindableSupport.Yes)]
        public virtual string Caption
        {
            get
            {
                // The Caption string goes through in both directions without checks. Whatever
                // string the setter receives, null included, is handed on to the control.
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Caption;
            }
            set
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Caption = value;
            }
        }

        public virtual void Init(string filter, object control)
        {
            // Throws before attachment. Once attached, both arguments are forwarded untouched.
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Init(filter, control);
        }

        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxMVTriggerButtonEventMulticaster(this);
                // Connects the button's events interface. A failure here is dropped, and the
                // button can still be used through its properties.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._IMVTriggerButtonEvents));
            }
            catch (Exception)
            {
            }
        }
        
        protected override void DetachSink()
        {
            try
            {
                // Disconnect is tried even when the connection never formed. The resulting
                // exception ends in the catch.
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }
        
        protected override void AttachInterfaces()
        {
            try
            {
                ocx = ((MVVideoSourceControl.IMVTriggerButton)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }
    }
    
    /// <summary>
    /// Hosts an input selector. OutputPin reads or sets an int on the control, and
    /// SelectedInputChanged is its default event.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [DefaultEventAttribute("SelectedInputChanged")]
    [AxHost.ClsidAttribute("{264d7b40-9548-426c-a18c-a886a6e6489b}")]
    public class AxCSelectInputComboBox : AxHost
    {
        
        private MVVideoSourceControl.ISelectInputComboBox ocx;
        
        private AxCSelectInputComboBoxEventMulticaster eventMulticaster;
        
        private AxHost.ConnectionPointCookie cookie;

        public AxCSelectInputComboBox() :
                base("264d7b40-9548-426c-a18c-a886a6e6489b")
        {
        }

        [BindableAttribute(BindableSupport.Yes)]
        [DispId(-514)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                if (ocx != null && PropsValid())
                    return ocx.Enabled;
                else
                    return base.Enabled;
            }
            set
            {
                base.Enabled = value;
                if (ocx != null)
                    ocx.Enabled = value;
            }
        }

        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int OutputPin
        {
            get
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("OutputPin", AxHost.ActiveXInvokeKind.PropertyGet);
                // The control decides what the int means. No default is supplied when unattached;
                // the call throws.
                return ocx.OutputPin;
            }
            set
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("OutputPin", AxHost.ActiveXInvokeKind.PropertySet);
                // The value is written directly to the control, with no range check or change
                // notification on this side.
                ocx.OutputPin = value;
            }
        }

        public event System.EventHandler SelectedInputChanged;

        public virtual void Init(string sourceFilter, object control)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            // Same two-argument form as the frame-rate and video-format hosts.
            ocx.Init(sourceFilter, control);
        }

        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxCSelectInputComboBoxEventMulticaster(this);
                // The sink is bound to _ISelectInputComboBoxEvents, the outgoing interface for
                // this control.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._ISelectInputComboBoxEvents));
            }
            catch (Exception)
            {
            }
        }
        
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                ocx = ((MVVideoSourceControl.ISelectInputComboBox)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        internal void RaiseOnSelectedInputChanged(object sender, System.EventArgs e)
        {
            // Raises SelectedInputChanged when handlers exist, passing sender and args through
            // unchanged.
            if (this.SelectedInputChanged != null)
                this.SelectedInputChanged(sender, e);
        }
    }
    
    /// <summary>
    /// Hosts a video-format selector. SelectedFormat reads or sets an int on the control, and
    /// SelectedVideoFormatChanged is its default event.
    /// </summary>
    [DefaultEventAttribute("SelectedVideoFormatChanged")]
    [DesignTimeVisibleAttribute(true)]
    [AxHost.ClsidAttribute("{4687388d-0dd8-4c2f-9cea-5e9e69ef2a13}")]
    public class AxCVideoFormatComboBox : AxHost
    {
        
        private MVVideoSourceControl.IVideoFormatComboBox ocx;
        
        private AxCVideoFormatComboBoxEventMulticaster eventMulticaster;
        
        private AxHost.ConnectionPointCookie cookie;

        public AxCVideoFormatComboBox() :
                base("4687388d-0dd8-4c2f-9cea-5e9e69ef2a13")
        {
        }

        [BindableAttribute(BindableSupport.Yes)]
        [DispId(-514)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                if (ocx != null && PropsValid())
                    return ocx.Enabled;
                else
                    return base.Enabled;
            }
            set
            {
                base.Enabled = value;
                if (ocx != null)
                    ocx.Enabled = value;
            }
        }

        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int SelectedFormat
        {
            get
            {
                // Throws InvalidActiveXStateException before attachment instead of returning a
                // default such as 0.
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("SelectedFormat", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.SelectedFormat;
            }
            set
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("SelectedFormat", AxHost.ActiveXInvokeKind.PropertySet);
                // Nothing here checks the int against a range, so handling an out-of-range value
                // is left to the control.
                ocx.SelectedFormat = value;
            }
        }

        public event System.EventHandler SelectedVideoFormatChanged;

        public virtual void Init(string sourceFilter, object control)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            // Forwards both arguments. Nothing is cached on the host, so the control is the only
            // holder of this setup.
            ocx.Init(sourceFilter, control);
        }

        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxCVideoFormatComboBoxEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._IVideoFormatComboBoxEvents));
            }
            catch (Exception)
            {
            }
        }
        
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                // The cast to IVideoFormatComboBox is the only place ocx is set. A failure there
                // is dropped, and ocx stays null.
                ocx = ((MVVideoSourceControl.IVideoFormatComboBox)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        internal void RaiseOnSelectedVideoFormatChanged(object sender, System.EventArgs e)
        {
            // Raises SelectedVideoFormatChanged only when it has subscribers. The null test avoids
            // invoking an empty delegate.
            if (this.SelectedVideoFormatChanged != null)
                this.SelectedVideoFormatChanged(sender, e);
        }
    }

    /// <summary>
    /// Hosts a video-size selector. Its Init takes an int format in addition to the filter name and
    /// control, and SelectedVideoSizeChanged is its default event.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [DefaultEventAttribute("SelectedVideoSizeChanged")]
    [AxHost.ClsidAttribute("{59949f58-a06d-4cb7-9e65-331044e855c1}")]
    public class AxCVideoSizeComboBox : AxHost
    {
        
        private MVVideoSourceControl.IVideoSizeComboBox ocx;
        
        private AxCVideoSizeComboBoxEventMulticaster eventMulticaster;
        
        private AxHost.ConnectionPointCookie cookie;

        public AxCVideoSizeComboBox() :
                base("59949f58-a06d-4cb7-9e65-331044e855c1")
        {
        }

        [BindableAttribute(BindableSupport.Yes)]
        [DispId(-514)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool Enabled
        {
            get
            {
                if (ocx != null && PropsValid())
                    return ocx.Enabled;
                else
                    return base.Enabled;
            }
            set
            {
                base.Enabled = value;
                if (ocx != null)
                    ocx.Enabled = value;
            }
        }

        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int SelectedSize
        {
            get
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("SelectedSize", AxHost.ActiveXInvokeKind.PropertyGet);
                // Returns the control's current size value. Before attachment it throws.
                return ocx.SelectedSize;
            }
            set
            {
                if (ocx == null)
                    throw new AxHost.InvalidActiveXStateException("SelectedSize", AxHost.ActiveXInvokeKind.PropertySet);
                // Writes straight to the control. No event is raised from this side when the value
                // changes.
                ocx.SelectedSize = value;
            }
        }

        public event System.EventHandler SelectedVideoSizeChanged;

        /// <summary>
        /// Unlike the input and format hosts, Init here also takes format, which goes to the
        /// control unchanged with the other two arguments.
        /// </summary>
        public virtual void Init(string sourceFilter, object control, int format)
        {
            if (ocx == null)
                throw new AxHost.InvalidActiveXStateException("Init", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Init(sourceFilter, control, format);
        }
        
        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxCVideoSizeComboBoxEventMulticaster(this);
                // Bound to _IVideoSizeComboBoxEvents. Like the other hosts, it leaves cookie
                // unassigned if either step throws.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._IVideoSizeComboBoxEvents));
            }
            catch (Exception)
            {
            }
        }
        
        protected override void DetachSink()
        {
            try
            {
                // Disconnects the size control's sink. A null cookie or a failing call ends in the
                // empty catch.
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }
        
        protected override void AttachInterfaces()
        {
            try
            {
                ocx = ((MVVideoSourceControl.IVideoSizeComboBox)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Raises SelectedVideoSizeChanged only when it has subscribers, passing the sender and
        /// args from the caller unchanged.
        /// </summary>
        internal void RaiseOnSelectedVideoSizeChanged(object sender, System.EventArgs e)
        {
            if (this.SelectedVideoSizeChanged != null)
                this.SelectedVideoSizeChanged(sender, e);
        }
    }
}
