/*
 * Adapter objects that receive calls on the event interfaces of the video source controls and pass
 * each call on to a delegate stored in a public field. Code outside these classes assigns the
 * delegates and the cookie field. When an event interface method is invoked, the sink checks its
 * matching delegate and calls it if one is set, so a call with no handler does nothing. Each class
 * repeats this pattern for one interface. The seeking slider and trigger button sinks keep only
 * the cookie field.
 */
namespace MVVideoSourceControl
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// FHidden marks this type as hidden in the type library. ClassInterfaceType.None stops COM
    /// from generating a class interface, so COM sees only the event interface this class
    /// implements.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IMVSeekingSliderEvents_SinkHelper : _IMVSeekingSliderEvents
    {
        
        /// <summary>
        /// This field starts at zero and is public, so outside code can store and read a value
        /// here. None of the shown code reads it.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// The constructor is internal, so only code in the same assembly can create a sink. The
        /// fields start at their zero values.
        /// </summary>
        internal _IMVSeekingSliderEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
    
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IMVFilterPropertyControlEvents_SinkHelper : _IMVFilterPropertyControlEvents
    {
        
        /// <summary>
        /// This field is public, so its owner can combine or remove handlers with Delegate.Combine
        /// and Delegate.Remove. A combined delegate calls every handler in its invocation list, in
        /// order.
        /// </summary>
        public _IMVFilterPropertyControlEvents_OnStatusDirtyEventHandler m_OnStatusDirtyDelegate;
        
        /// <summary>
        /// This delegate is independent of the dirty delegate above. Either one can be set while
        /// the other stays null.
        /// </summary>
        public _IMVFilterPropertyControlEvents_OnStatusValidateEventHandler m_OnStatusValidateDelegate;
        
        public int m_dwCookie;
        
        internal _IMVFilterPropertyControlEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnStatusDirtyDelegate = null;
            this.m_OnStatusValidateDelegate = null;
        }
        
        public void OnStatusDirty()
        {
            // When no handler is attached, the incoming event is dropped. Without this check,
            // invoking a null delegate would throw NullReferenceException back into the caller.
            if (this.m_OnStatusDirtyDelegate != null)
            {
                this.m_OnStatusDirtyDelegate();
            }
        }
        
        public void OnStatusValidate()
        {
            if (this.m_OnStatusValidateDelegate != null)
            {
                this.m_OnStatusValidateDelegate();
            }
        }
    }
    
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ISelectInputComboBoxEvents_SinkHelper : _ISelectInputComboBoxEvents
    {
        
        /// <summary>
        /// This delegate has no parameters, so handlers learn only that the selection changed. Any
        /// new value must be read from the control itself.
        /// </summary>
        public _ISelectInputComboBoxEvents_SelectedInputChangedEventHandler m_SelectedInputChangedDelegate;
        
        public int m_dwCookie;
        
        internal _ISelectInputComboBoxEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SelectedInputChangedDelegate = null;
        }
        
        /// <summary>
        /// Forwards the call only when a handler is set, so an unset handler makes this a no-op.
        /// </summary>
        public void SelectedInputChanged()
        {
            if (this.m_SelectedInputChangedDelegate != null)
            {
                this.m_SelectedInputChangedDelegate();
            }
        }
    }
    
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IVideoFormatComboBoxEvents_SinkHelper : _IVideoFormatComboBoxEvents
    {
        
        /// <summary>
        /// The delegate follows the same pattern as the other sinks: it is null until its owner
        /// assigns it.
        /// </summary>
        public _IVideoFormatComboBoxEvents_SelectedVideoFormatChangedEventHandler m_SelectedVideoFormatChangedDelegate;
        
        public int m_dwCookie;
        
        internal _IVideoFormatComboBoxEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SelectedVideoFormatChangedDelegate = null;
        }
        
        public void SelectedVideoFormatChanged()
        {
            if (this.m_SelectedVideoFormatChangedDelegate != null)
            {
                this.m_SelectedVideoFormatChangedDelegate();
            }
        }
    }
    
    /// <summary>
    /// This sink forwards size-change notifications. It guards against a missing handler with the
    /// same null check.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IVideoSizeComboBoxEvents_SinkHelper : _IVideoSizeComboBoxEvents
    {
        
        public _IVideoSizeComboBoxEvents_SelectedVideoSizeChangedEventHandler m_SelectedVideoSizeChangedDelegate;
        
        public int m_dwCookie;
        
        internal _IVideoSizeComboBoxEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SelectedVideoSizeChangedDelegate = null;
        }
        
        public void SelectedVideoSizeChanged()
        {
            if (this.m_SelectedVideoSizeChangedDelegate != null)
            {
                this.m_SelectedVideoSizeChangedDelegate();
            }
        }
    }
    
    /// <summary>
    /// This sink has no delegate field, so it forwards no calls. It holds only a cookie.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IMVTriggerButtonEvents_SinkHelper : _IMVTriggerButtonEvents
    {
        
        public int m_dwCookie;
        
        internal _IMVTriggerButtonEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
    
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IVideoSourceComboBoxEvents_SinkHelper : _IVideoSourceComboBoxEvents
    {
        
        /// <summary>
        /// This field is null after construction and stays null until outside code assigns a
        /// handler.
        /// </summary>
        public _IVideoSourceComboBoxEvents_SelectedVideoDeviceChangedEventHandler m_SelectedVideoDeviceChangedDelegate;
        
        public int m_dwCookie;
        
        internal _IVideoSourceComboBoxEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SelectedVideoDeviceChangedDelegate = null;
        }
        
        public void SelectedVideoDeviceChanged()
        {
            if (this.m_SelectedVideoDeviceChangedDelegate != null)
            {
                this.m_SelectedVideoDeviceChangedDelegate();
            }
        }
    }
    
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IMVFrameRateComboBoxEvents_SinkHelper : _IMVFrameRateComboBoxEvents
    {
        
        /// <summary>
        /// The event name spells "Framerate" in lowercase, which differs from the class name. Keep
        /// that spelling when referring to the delegate type.
        /// </summary>
        public _IMVFrameRateComboBoxEvents_SelectedFramerateChangedEventHandler m_SelectedFramerateChangedDelegate;
        
        public int m_dwCookie;
        
        internal _IMVFrameRateComboBoxEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SelectedFramerateChangedDelegate = null;
        }
        
        public void SelectedFramerateChanged()
        {
            if (this.m_SelectedFramerateChangedDelegate != null)
            {
                // Exceptions thrown by the handler are not caught here. They propagate to whatever
                // code invoked SelectedFramerateChanged.
                this.m_SelectedFramerateChangedDelegate();
            }
        }
    }
}
