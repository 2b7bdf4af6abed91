/*
 * Wraps a COM control, identified by one CLSID, as a host control built on the AxHosting.AxHost
 * base, and exposes three of its properties, its about box and its events to .NET code. The ocx
 * field holds the control's IElvoNo interface once AttachInterfaces has obtained it. Until then,
 * or if that call fails, BackColor and Enabled fall back to the base values, while HWND and
 * AboutBox throw InvalidActiveXStateException. CreateSink connects an AxElvoNoEventMulticaster to
 * the control's _IElvoNoEvents connection point, and DetachSink disconnects it through the saved
 * cookie. Each internal RaiseOn method forwards to exactly one public event, and the argument
 * classes at the end carry each notification's parameters as public fields.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Drawing;
using ElvoNo;
using AxHost = AxHosting.AxHost;
namespace AxElvoNo
{
	/// <summary>
	/// The CLSID in this attribute is the same string passed to the base constructor below, so the
	/// two should stay equal. DefaultEvent names Started, which a designer uses as the event to
	/// wire by default.
	/// </summary>
	[DesignTimeVisible(true), DefaultEvent("Started"), AxHost.ClsidAttribute("{b0c8c80b-1653-4676-bbaf-31d1459bc7e7}")]
	public class AxElvoNo : AxHost
	{
		
		/// <summary>
		/// Stays null until AttachInterfaces succeeds. Every member that talks to the control
		/// checks it first and either falls back to base state or throws.
		/// </summary>
		private IElvoNo ocx;
		
		
		
		/// <summary>
		/// Assigned only in CreateSink. If that step throws, this field and cookie can stay null or
		/// be left half-set.
		/// </summary>
		private AxElvoNoEventMulticaster eventMulticaster;
		
		/// <summary>
		/// Subscription handle created in CreateSink; DetachSink calls Disconnect on it to stop
		/// delivery from the control's connection point.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;
		
		
		/// <summary>
		/// Started, Paused, Stopped and EndOfStream carry plain EventArgs. The events that follow
		/// are raised with the argument classes defined at the end of this namespace.
		/// </summary>
		public event System.EventHandler Started;

		public event System.EventHandler Paused;

		public event System.EventHandler Stopped;

		public event System.EventHandler EndOfStream;

		public event _IElvoNoEvents_LogMessageEventHandler LogMessage;

		public event _IElvoNoEvents_OnVideoWindowMouseMoveEventHandler OnVideoWindowMouseMove;

		public event _IElvoNoEvents_OnVideoWindowLButtonDownEventHandler OnVideoWindowLButtonDown;

		public event _IElvoNoEvents_OnVideoWindowLButtonUpEventHandler OnVideoWindowLButtonUp;

		public event _IElvoNoEvents_OnVideoWindowRButtonDownEventHandler OnVideoWindowRButtonDown;

		public event _IElvoNoEvents_OnVideoWindowRButtonUpEventHandler OnVideoWindowRButtonUp;

		public event _IElvoNoEvents_OnVideoWindowMButtonDownEventHandler OnVideoWindowMButtonDown;

		public event _IElvoNoEvents_OnVideoWindowMButtonUpEventHandler OnVideoWindowMButtonUp;

		public event _IElvoNoEvents_OnVideoWindowKeyEventHandler OnVideoWindowKey;

		public event _IElvoNoEvents_FilterEventEventHandler FilterEvent;

		public event _IElvoNoEvents_OnFilterCreatedEventHandler OnFilterCreated;

		public event _IElvoNoEvents_OnInputPinConnectedEventHandler OnInputPinConnected;

		public event _IElvoNoEvents_OnOutputPinConnectedEventHandler OnOutputPinConnected;

		public event _IElvoNoEvents_OnFilterCreatedVBEventHandler OnFilterCreatedVB;

		public event _IElvoNoEvents_OnInputPinConnectedVBEventHandler OnInputPinConnectedVB;

		public event _IElvoNoEvents_OnOutputPinConnectedVBEventHandler OnOutputPinConnectedVB;

		public event _IElvoNoEvents_DeviceChangedEventHandler DeviceChanged;

		public event _IElvoNoEvents_OnDSEventEventHandler OnDSEvent;

		public event _IElvoNoEvents_ExternalHTTPRequestEventHandler ExternalHTTPRequest;

		public event _IElvoNoEvents_OnConnectFinischedEventHandler OnConnectFinisched;

		public event _IElvoNoEvents_OnConnectFinischedVBEventHandler OnConnectFinischedVB;
		/// <summary>
		/// Passes the same CLSID as the class attribute to the base and registers AboutBox as the
		/// about-box callback. The control's interface is not available here; ocx is set later by
		/// AttachInterfaces.
		/// </summary>
		public AxElvoNo() : 
				base("b0c8c80b-1653-4676-bbaf-31d1459bc7e7")
		{
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}
		
		#region Property Exposure
		
		[DispId(-501), Bindable(BindableSupport.Yes), Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32")]
		public override System.Drawing.Color BackColor
		{
			// Reads the control's OLE color only when ocx exists and PropsValid() reports true.
			// Otherwise, for example before the control is attached, it returns the color stored
			// in the base.
			get
			{
				if (ocx != null && PropsValid())
				{
					return GetColorFromOleColor(ocx.BackColor);
				}
				else
				{
					return base.BackColor;
				}
			}
			set
			{
				// The base value is always set first, so the getter's fallback returns the last
				// assignment even while ocx is null. The control receives the converted OLE color
				// only when it is attached, and this path does not consult PropsValid().
				base.BackColor = value;
				if (ocx != null)
				{
					ocx.BackColor = GetOleColorFromColor(value);
				}
			}
		}
		
		[DispId(-514), Bindable(BindableSupport.Yes), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(true)]
		public override bool Enabled
		{
			get
			{
				// Same pattern as BackColor: the control's value is used only when attached and
				// PropsValid() is true, otherwise the base value is returned.
				if (ocx != null && PropsValid())
				{
					return ocx.Enabled;
				}
				else
				{
					return base.Enabled;
				}
			}
			set
			{
				// Same write-through order as BackColor: the base is updated first, then the
				// control if ocx is set.
				base.Enabled = value;
				if (ocx != null)
				{
					ocx.Enabled = value;
				}
			}
		}
		
		/// <summary>
		/// Read-only and hidden from the property browser. Unlike the two properties above it has
		/// no base fallback, so reading it before ocx is set throws InvalidActiveXStateException
		/// naming HWND as a property get.
		/// </summary>
		[Browsable(false), Bindable(BindableSupport.Yes), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(-515), ComAliasName("System.Int32")]
		public virtual int HWND
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("HWND", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.HWND;
			}
		}

		#endregion
		
		#region Method Exposure
		
		/// <summary>
		/// Forwards to the control's own about box. Because the constructor registers this same
		/// method as the about-box delegate, both entry points throw the same exception while ocx
		/// is null.
		/// </summary>
		public virtual void AboutBox()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.AboutBox();
		}
		
		#endregion
		
		#region Event Exposure
		
		/// <summary>
		/// Subscribes to the control's _IElvoNoEvents source and uses ocx, so it depends on
		/// AttachInterfaces having set it beforehand. Any exception is swallowed, and a failed
		/// subscription leaves no sink connected while the properties and AboutBox keep working.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
				#pragma warning disable 0618
				eventMulticaster = new AxElvoNoEventMulticaster(this);
				// The cookie ties ocx, the multicaster and the _IElvoNoEvents interface type
				// together. Keeping it in a field is what lets DetachSink undo the subscription
				// later.
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof (ElvoNo._IElvoNoEvents));
				#pragma warning restore 0618
			}
			catch (System.Exception )
			{
			}
		}
		
		#endregion
		
		#region Bind to Control
		
		/// <summary>
		/// Any exception from Disconnect is swallowed, so this method never propagates one. That
		/// includes the NullReferenceException raised when CreateSink left cookie null.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				cookie.Disconnect();
			}
			catch (System.Exception )
			{
			}
		}
		
		/// <summary>
		/// Casts the object returned by GetOcx() to IElvoNo. If the call or the cast throws, the
		/// exception is swallowed and ocx keeps its previous value, which sends BackColor and
		/// Enabled to their base fallbacks.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try
			{
				ocx = ((ElvoNo.IElvoNo) GetOcx());
			}
			catch (System.Exception )
			{
			}
		}
		
		#endregion
		#region EventSinkHelper

		/// <summary>
		/// Each RaiseOn method checks its event for subscribers and, if there are any, invokes them
		/// with sender and e unchanged; with none, the notification is dropped. Method and event
		/// names match one to one, and the name doubles to RaiseOnOn when the event name itself
		/// starts with On.
		/// </summary>
		internal void RaiseOnStarted(object sender, EventArgs e)
		{
			if (Started != null) 
				Started(sender, e);
		}
		internal void RaiseOnPaused(object sender, EventArgs e)
		{
			if (Paused != null) 
				Paused(sender, e);
		}
		internal void RaiseOnStopped(object sender, EventArgs e)
		{
			if (Stopped != null) 
				Stopped(sender, e);
		}
		internal void RaiseOnEndOfStream(object sender, EventArgs e)
		{
			if (EndOfStream != null) 
				EndOfStream(sender, e);
		}
		internal void RaiseOnLogMessage(object sender, _IElvoNoEvents_LogMessageEvent e)
		{
			if (LogMessage != null) 
				LogMessage(sender, e);
		}
		internal void RaiseOnOnVideoWindowMouseMove(object sender, _IElvoNoEvents_OnVideoWindowMouseMoveEvent e)
		{
			if (OnVideoWindowMouseMove != null) 
				OnVideoWindowMouseMove(sender, e);
		}
		internal void RaiseOnOnVideoWindowLButtonDown(object sender, _IElvoNoEvents_OnVideoWindowLButtonDownEvent e)
		{
			if (OnVideoWindowLButtonDown != null) 
				OnVideoWindowLButtonDown(sender, e);
		}
		internal void RaiseOnOnVideoWindowLButtonUp(object sender, _IElvoNoEvents_OnVideoWindowLButtonUpEvent e)
		{
			if (OnVideoWindowLButtonUp != null) 
				OnVideoWindowLButtonUp(sender, e);
		}
		internal void RaiseOnOnVideoWindowRButtonDown(object sender, _IElvoNoEvents_OnVideoWindowRButtonDownEvent e)
		{
			if (OnVideoWindowRButtonDown != null) 
				OnVideoWindowRButtonDown(sender, e);
		}
		internal void RaiseOnOnVideoWindowRButtonUp(object sender, _IElvoNoEvents_OnVideoWindowRButtonUpEvent e)
		{
			if (OnVideoWindowRButtonUp != null) 
				OnVideoWindowRButtonUp(sender, e);
		}
		internal void RaiseOnOnVideoWindowMButtonDown(object sender, _IElvoNoEvents_OnVideoWindowMButtonDownEvent e)
		{
			if (OnVideoWindowMButtonDown != null) 
				OnVideoWindowMButtonDown(sender, e);
		}
		internal void RaiseOnOnVideoWindowMButtonUp(object sender, _IElvoNoEvents_OnVideoWindowMButtonUpEvent e)
		{
			if (OnVideoWindowMButtonUp != null) 
				OnVideoWindowMButtonUp(sender, e);
		}
		internal void RaiseOnOnVideoWindowKey(object sender, _IElvoNoEvents_OnVideoWindowKeyEvent e)
		{
			if (OnVideoWindowKey != null) 
				OnVideoWindowKey(sender, e);
		}
		internal void RaiseOnFilterEvent(object sender, _IElvoNoEvents_FilterEventEvent e)
		{
			if (FilterEvent != null) 
				FilterEvent(sender, e);
		}
		internal void RaiseOnOnFilterCreated(object sender, _IElvoNoEvents_OnFilterCreatedEvent e)
		{
			if (OnFilterCreated != null) 
				OnFilterCreated(sender, e);
		}
		internal void RaiseOnOnInputPinConnected(object sender, _IElvoNoEvents_OnInputPinConnectedEvent e)
		{
			if (OnInputPinConnected != null) 
				OnInputPinConnected(sender, e);
		}
		internal void RaiseOnOnOutputPinConnected(object sender, _IElvoNoEvents_OnOutputPinConnectedEvent e)
		{
			if (OnOutputPinConnected != null) 
				OnOutputPinConnected(sender, e);
		}
		internal void RaiseOnOnFilterCreatedVB(object sender, _IElvoNoEvents_OnFilterCreatedVBEvent e)
		{
			if (OnFilterCreatedVB != null) 
				OnFilterCreatedVB(sender, e);
		}
		internal void RaiseOnOnInputPinConnectedVB(object sender, _IElvoNoEvents_OnInputPinConnectedVBEvent e)
		{
			if (OnInputPinConnectedVB != null) 
				OnInputPinConnectedVB(sender, e);
		}
		internal void RaiseOnOnOutputPinConnectedVB(object sender, _IElvoNoEvents_OnOutputPinConnectedVBEvent e)
		{
			if (OnOutputPinConnectedVB != null) 
				OnOutputPinConnectedVB(sender, e);
		}
		internal void RaiseOnDeviceChanged(object sender, _IElvoNoEvents_DeviceChangedEvent e)
		{
			if (DeviceChanged != null) 
				DeviceChanged(sender, e);
		}
		internal void RaiseOnOnDSEvent(object sender, _IElvoNoEvents_OnDSEventEvent e)
		{
			if (OnDSEvent != null) 
				OnDSEvent(sender, e);
		}
		internal void RaiseOnExternalHTTPRequest(object sender, _IElvoNoEvents_ExternalHTTPRequestEvent e)
		{
			if (ExternalHTTPRequest != null) 
				ExternalHTTPRequest(sender, e);
		}
		internal void RaiseOnOnConnectFinisched(object sender, _IElvoNoEvents_OnConnectFinischedEvent e)
		{
			if (OnConnectFinisched != null) 
				OnConnectFinisched(sender, e);
		}
		internal void RaiseOnOnConnectFinischedVB(object sender, _IElvoNoEvents_OnConnectFinischedVBEvent e)
		{
			if (OnConnectFinischedVB != null) 
				OnConnectFinischedVB(sender, e);
		}
		#endregion
	}
	#region Event classes

	/// <summary>
	/// Like every argument class below, it stores its constructor parameters in public fields of
	/// the same names, so handlers can read and overwrite them.
	/// </summary>
	public class _IElvoNoEvents_LogMessageEvent
	{
		
		public int level;
		
		public string msg;
		public _IElvoNoEvents_LogMessageEvent(int level, string msg)
		{
			this.level = level;
			this.msg = msg;
		}
	}
	
	/// <summary>
	/// Mouse-move notification with the pointer position and the key-state flags, copied exactly as
	/// given.
	/// </summary>
	public class _IElvoNoEvents_OnVideoWindowMouseMoveEvent
	{
		
		public int x;
		
		public int y;
		
		public int keyFlags;
		public _IElvoNoEvents_OnVideoWindowMouseMoveEvent(int x, int y, int keyFlags)
		{
			this.x = x;
			this.y = y;
			this.keyFlags = keyFlags;
		}
	}
	
	/// <summary>
	/// The button-down variants put doubleClick before the coordinates. The button-up variants and
	/// mouse move carry only x, y and keyFlags.
	/// </summary>
	public class _IElvoNoEvents_OnVideoWindowLButtonDownEvent
	{
		
		public bool doubleClick;
		
		public int x;
		
		public int y;
		
		public int keyFlags;
		public _IElvoNoEvents_OnVideoWindowLButtonDownEvent(bool doubleClick, int x, int y, int keyFlags)
		{
			this.doubleClick = doubleClick;
			this.x = x;
			this.y = y;
			this.keyFlags = keyFlags;
		}
	}
	
	public class _IElvoNoEvents_OnVideoWindowLButtonUpEvent
	{
		
		public int x;
		
		public int y;
		
		public int keyFlags;
		public _IElvoNoEvents_OnVideoWindowLButtonUpEvent(int x, int y, int keyFlags)
		{
			this.x = x;
			this.y = y;
			this.keyFlags = keyFlags;
		}
	}
	
	public class _IElvoNoEvents_OnVideoWindowRButtonDownEvent
	{
		
		public bool doubleClick;
		
		public int x;
		
		public int y;
		
		public int keyFlags;
		public _IElvoNoEvents_OnVideoWindowRButtonDownEvent(bool doubleClick, int x, int y, int keyFlags)
		{
			this.doubleClick = doubleClick;
			this.x = x;
			this.y = y;
			this.keyFlags = keyFlags;
		}
	}
	
	public class _IElvoNoEvents_OnVideoWindowRButtonUpEvent
	{
		
		public int x;
		
		public int y;
		
		public int keyFlags;
		public _IElvoNoEvents_OnVideoWindowRButtonUpEvent(int x, int y, int keyFlags)
		{
			this.x = x;
			this.y = y;
			this.keyFlags = keyFlags;
		}
	}
	
	public class _IElvoNoEvents_OnVideoWindowMButtonDownEvent
	{
		
		public bool doubleClick;
		
		public int x;
		
		public int y;
		
		public int keyFlags;
		public _IElvoNoEvents_OnVideoWindowMButtonDownEvent(bool doubleClick, int x, int y, int keyFlags)
		{
			this.doubleClick = doubleClick;
			this.x = x;
			this.y = y;
			this.keyFlags = keyFlags;
		}
	}
	
	public class _IElvoNoEvents_OnVideoWindowMButtonUpEvent
	{
		
		public int x;
		
		public int y;
		
		public int keyFlags;
		public _IElvoNoEvents_OnVideoWindowMButtonUpEvent(int x, int y, int keyFlags)
		{
			this.x = x;
			this.y = y;
			this.keyFlags = keyFlags;
		}
	}
	
	/// <summary>
	/// Key notification with the virtual key, whether it is a press, a repeat count and flags, all
	/// copied as given.
	/// </summary>
	public class _IElvoNoEvents_OnVideoWindowKeyEvent
	{
		
		public int virtualKey;
		
		public bool down;
		
		public int repeat;
		
		public int flags;
		public _IElvoNoEvents_OnVideoWindowKeyEvent(int virtualKey, bool down, int repeat, int flags)
		{
			this.virtualKey = virtualKey;
			this.down = down;
			this.repeat = repeat;
			this.flags = flags;
		}
	}
	
	/// <summary>
	/// This cookie is an int carried in the notification and is unrelated to the wrapper's
	/// connection-point cookie field.
	/// </summary>
	public class _IElvoNoEvents_FilterEventEvent
	{
		
		public int cookie;
		
		public int eventCode;
		public _IElvoNoEvents_FilterEventEvent(int cookie, int eventCode)
		{
			this.cookie = cookie;
			this.eventCode = eventCode;
		}
	}
	
	/// <summary>
	/// filter is typed object, so a handler has to cast it to whatever interface it needs before
	/// use.
	/// </summary>
	public class _IElvoNoEvents_OnFilterCreatedEvent
	{
		
		public string label;
		
		public object filter;
		public _IElvoNoEvents_OnFilterCreatedEvent(string label, object filter)
		{
			this.label = label;
			this.filter = filter;
		}
	}
	
	/// <summary>
	/// Input and output pin notifications share one shape: the filter label, the pin label and the
	/// filter object.
	/// </summary>
	public class _IElvoNoEvents_OnInputPinConnectedEvent
	{
		
		public string filterLabel;
		
		public string pinLabel;
		
		public object filter;
		public _IElvoNoEvents_OnInputPinConnectedEvent(string filterLabel, string pinLabel, object filter)
		{
			this.filterLabel = filterLabel;
			this.pinLabel = pinLabel;
			this.filter = filter;
		}
	}
	
	public class _IElvoNoEvents_OnOutputPinConnectedEvent
	{
		
		public string filterLabel;
		
		public string pinLabel;
		
		public object filter;
		public _IElvoNoEvents_OnOutputPinConnectedEvent(string filterLabel, string pinLabel, object filter)
		{
			this.filterLabel = filterLabel;
			this.pinLabel = pinLabel;
			this.filter = filter;
		}
	}
	
	/// <summary>
	/// The VB variants carry the same labels as their counterparts but no object references.
	/// </summary>
	public class _IElvoNoEvents_OnFilterCreatedVBEvent
	{
		
		public string label;
		public _IElvoNoEvents_OnFilterCreatedVBEvent(string label)
		{
			this.label = label;
		}
	}
	
	public class _IElvoNoEvents_OnInputPinConnectedVBEvent
	{
		
		public string filterLabel;
		
		public string pinLabel;
		public _IElvoNoEvents_OnInputPinConnectedVBEvent(string filterLabel, string pinLabel)
		{
			this.filterLabel = filterLabel;
			this.pinLabel = pinLabel;
		}
	}
	
	public class _IElvoNoEvents_OnOutputPinConnectedVBEvent
	{
		
		public string filterLabel;
		
		public string pinLabel;
		public _IElvoNoEvents_OnOutputPinConnectedVBEvent(string filterLabel, string pinLabel)
		{
			this.filterLabel = filterLabel;
			this.pinLabel = pinLabel;
		}
	}
	
	/// <summary>
	/// Carries a deviceLost flag with two strings, device and deviceName, copied as given.
	/// </summary>
	public class _IElvoNoEvents_DeviceChangedEvent
	{
		
		public bool deviceLost;
		
		public string device;
		
		public string deviceName;
		public _IElvoNoEvents_DeviceChangedEvent(bool deviceLost, string device, string deviceName)
		{
			this.deviceLost = deviceLost;
			this.device = device;
			this.deviceName = deviceName;
		}
	}
	
	/// <summary>
	/// Wraps a single eventCode passed through from the control.
	/// </summary>
	public class _IElvoNoEvents_OnDSEventEvent
	{
		
		public int eventCode;
		public _IElvoNoEvents_OnDSEventEvent(int eventCode)
		{
			this.eventCode = eventCode;
		}
	}
	
	public class _IElvoNoEvents_ExternalHTTPRequestEvent
	{
		
		public string inFile;
		
		public string inParameter;
		
		/// <summary>
		/// The only field a constructor here leaves unset; it starts null until a handler or other
		/// code assigns it.
		/// </summary>
		public string @out;
		public _IElvoNoEvents_ExternalHTTPRequestEvent(string inFile, string inParameter)
		{
			this.inFile = inFile;
			this.inParameter = inParameter;
		}
	}
	
	/// <summary>
	/// Describes a finished connection between two filters: both filter labels, the output and
	/// input pin labels, an errorCode and the two filter objects. The argument order in the
	/// constructor matches the field order.
	/// </summary>
	public class _IElvoNoEvents_OnConnectFinischedEvent
	{
		
		public string filter1Label;
		
		public string filter2Label;
		
		public string outPinLabel;
		
		public string inPinLabel;
		
		public int errorCode;
		
		public object filter1;
		
		public object filter2;
		public _IElvoNoEvents_OnConnectFinischedEvent(string filter1Label, string filter2Label, string outPinLabel, string inPinLabel, int errorCode, object filter1, object filter2)
		{
			this.filter1Label = filter1Label;
			this.filter2Label = filter2Label;
			this.outPinLabel = outPinLabel;
			this.inPinLabel = inPinLabel;
			this.errorCode = errorCode;
			this.filter1 = filter1;
			this.filter2 = filter2;
		}
	}
	
	/// <summary>
	/// Same as OnConnectFinischedEvent without the two filter objects, in keeping with the other VB
	/// variants.
	/// </summary>
	public class _IElvoNoEvents_OnConnectFinischedVBEvent
	{
		
		public string filter1Label;
		
		public string filter2Label;
		
		public string outPinLabel;
		
		public string inPinLabel;
		
		public int errorCode;
		public _IElvoNoEvents_OnConnectFinischedVBEvent(string filter1Label, string filter2Label, string outPinLabel, string inPinLabel, int errorCode)
		{
			this.filter1Label = filter1Label;
			this.filter2Label = filter2Label;
			this.outPinLabel = outPinLabel;
			this.inPinLabel = inPinLabel;
			this.errorCode = errorCode;
		}
	}
	#endregion
}
