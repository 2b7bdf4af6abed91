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
	[DesignTimeVisible(true), DefaultEvent("Started"), AxHost.ClsidAttribute("{b0c8c80b-1653-4676-bbaf-31d1459bc7e7}")]
	public class AxElvoNo : AxHost
	{
		
		private IElvoNo ocx;
		
		
		
		private AxElvoNoEventMulticaster eventMulticaster;
		
		private AxHost.ConnectionPointCookie cookie;
		
		

public event System.EventHandler Started
{
add { started = (EventHandler) System.Delegate.Combine(started, value); }
remove { started = (EventHandler) System.Delegate.Remove(started, value); }
}
EventHandler started;


public event System.EventHandler Paused
{
add { paused = (EventHandler) System.Delegate.Combine(paused, value); }
remove { paused = (EventHandler) System.Delegate.Remove(paused, value); }
}
EventHandler paused;


public event System.EventHandler Stopped
{
add { stopped = (EventHandler) System.Delegate.Combine(stopped, value); }
remove { stopped = (EventHandler) System.Delegate.Remove(stopped, value); }
}
EventHandler stopped;


public event System.EventHandler EndOfStream
{
add { endOfStream = (EventHandler) System.Delegate.Combine(endOfStream, value); }
remove { endOfStream = (EventHandler) System.Delegate.Remove(endOfStream, value); }
}
EventHandler endOfStream;


public event _IElvoNoEvents_LogMessageEventHandler LogMessage
{
add { logMessage = (_IElvoNoEvents_LogMessageEventHandler) System.Delegate.Combine(logMessage, value); }
remove { logMessage = (_IElvoNoEvents_LogMessageEventHandler) System.Delegate.Remove(logMessage, value); }
}
_IElvoNoEvents_LogMessageEventHandler logMessage;


public event _IElvoNoEvents_OnVideoWindowMouseMoveEventHandler OnVideoWindowMouseMove
{
add { videoWindowMouseMove = (_IElvoNoEvents_OnVideoWindowMouseMoveEventHandler) System.Delegate.Combine(videoWindowMouseMove, value); }
remove { videoWindowMouseMove = (_IElvoNoEvents_OnVideoWindowMouseMoveEventHandler) System.Delegate.Remove(videoWindowMouseMove, value); }
}
_IElvoNoEvents_OnVideoWindowMouseMoveEventHandler videoWindowMouseMove;


public event _IElvoNoEvents_OnVideoWindowLButtonDownEventHandler OnVideoWindowLButtonDown
{
add { videoWindowLButtonDown = (_IElvoNoEvents_OnVideoWindowLButtonDownEventHandler) System.Delegate.Combine(videoWindowLButtonDown, value); }
remove { videoWindowLButtonDown = (_IElvoNoEvents_OnVideoWindowLButtonDownEventHandler) System.Delegate.Remove(videoWindowLButtonDown, value); }
}
_IElvoNoEvents_OnVideoWindowLButtonDownEventHandler videoWindowLButtonDown;


public event _IElvoNoEvents_OnVideoWindowLButtonUpEventHandler OnVideoWindowLButtonUp
{
add { videoWindowLButtonUp = (_IElvoNoEvents_OnVideoWindowLButtonUpEventHandler) System.Delegate.Combine(videoWindowLButtonUp, value); }
remove { videoWindowLButtonUp = (_IElvoNoEvents_OnVideoWindowLButtonUpEventHandler) System.Delegate.Remove(videoWindowLButtonUp, value); }
}
_IElvoNoEvents_OnVideoWindowLButtonUpEventHandler videoWindowLButtonUp;


public event _IElvoNoEvents_OnVideoWindowRButtonDownEventHandler OnVideoWindowRButtonDown
{
add { videoWindowRButtonDown = (_IElvoNoEvents_OnVideoWindowRButtonDownEventHandler) System.Delegate.Combine(videoWindowRButtonDown, value); }
remove { videoWindowRButtonDown = (_IElvoNoEvents_OnVideoWindowRButtonDownEventHandler) System.Delegate.Remove(videoWindowRButtonDown, value); }
}
_IElvoNoEvents_OnVideoWindowRButtonDownEventHandler videoWindowRButtonDown;


public event _IElvoNoEvents_OnVideoWindowRButtonUpEventHandler OnVideoWindowRButtonUp
{
add { videoWindowRButtonUp = (_IElvoNoEvents_OnVideoWindowRButtonUpEventHandler) System.Delegate.Combine(videoWindowRButtonUp, value); }
remove { videoWindowRButtonUp = (_IElvoNoEvents_OnVideoWindowRButtonUpEventHandler) System.Delegate.Remove(videoWindowRButtonUp, value); }
}
_IElvoNoEvents_OnVideoWindowRButtonUpEventHandler videoWindowRButtonUp;


public event _IElvoNoEvents_OnVideoWindowMButtonDownEventHandler OnVideoWindowMButtonDown
{
add { videoWindowMButtonDown = (_IElvoNoEvents_OnVideoWindowMButtonDownEventHandler) System.Delegate.Combine(videoWindowMButtonDown, value); }
remove { videoWindowMButtonDown = (_IElvoNoEvents_OnVideoWindowMButtonDownEventHandler) System.Delegate.Remove(videoWindowMButtonDown, value); }
}
_IElvoNoEvents_OnVideoWindowMButtonDownEventHandler videoWindowMButtonDown;


public event _IElvoNoEvents_OnVideoWindowMButtonUpEventHandler OnVideoWindowMButtonUp
{
add { videoWindowMButtonUp = (_IElvoNoEvents_OnVideoWindowMButtonUpEventHandler) System.Delegate.Combine(videoWindowMButtonUp, value); }
remove { videoWindowMButtonUp = (_IElvoNoEvents_OnVideoWindowMButtonUpEventHandler) System.Delegate.Remove(videoWindowMButtonUp, value); }
}
_IElvoNoEvents_OnVideoWindowMButtonUpEventHandler videoWindowMButtonUp;


public event _IElvoNoEvents_OnVideoWindowKeyEventHandler OnVideoWindowKey
{
add { videoWindowKey = (_IElvoNoEvents_OnVideoWindowKeyEventHandler) System.Delegate.Combine(videoWindowKey, value); }
remove { videoWindowKey = (_IElvoNoEvents_OnVideoWindowKeyEventHandler) System.Delegate.Remove(videoWindowKey, value); }
}
_IElvoNoEvents_OnVideoWindowKeyEventHandler videoWindowKey;


public event _IElvoNoEvents_FilterEventEventHandler FilterEvent
{
add { filterEvent = (_IElvoNoEvents_FilterEventEventHandler) System.Delegate.Combine(filterEvent, value); }
remove { filterEvent = (_IElvoNoEvents_FilterEventEventHandler) System.Delegate.Remove(filterEvent, value); }
}
_IElvoNoEvents_FilterEventEventHandler filterEvent;


public event _IElvoNoEvents_OnFilterCreatedEventHandler OnFilterCreated
{
add { filterCreated = (_IElvoNoEvents_OnFilterCreatedEventHandler) System.Delegate.Combine(filterCreated, value); }
remove { filterCreated = (_IElvoNoEvents_OnFilterCreatedEventHandler) System.Delegate.Remove(filterCreated, value); }
}
_IElvoNoEvents_OnFilterCreatedEventHandler filterCreated;


public event _IElvoNoEvents_OnInputPinConnectedEventHandler OnInputPinConnected
{
add { inputPinConnected = (_IElvoNoEvents_OnInputPinConnectedEventHandler) System.Delegate.Combine(inputPinConnected, value); }
remove { inputPinConnected = (_IElvoNoEvents_OnInputPinConnectedEventHandler) System.Delegate.Remove(inputPinConnected, value); }
}
_IElvoNoEvents_OnInputPinConnectedEventHandler inputPinConnected;


public event _IElvoNoEvents_OnOutputPinConnectedEventHandler OnOutputPinConnected
{
add { outputPinConnected = (_IElvoNoEvents_OnOutputPinConnectedEventHandler) System.Delegate.Combine(outputPinConnected, value); }
remove { outputPinConnected = (_IElvoNoEvents_OnOutputPinConnectedEventHandler) System.Delegate.Remove(outputPinConnected, value); }
}
_IElvoNoEvents_OnOutputPinConnectedEventHandler outputPinConnected;


public event _IElvoNoEvents_OnFilterCreatedVBEventHandler OnFilterCreatedVB
{
add { filterCreatedVB = (_IElvoNoEvents_OnFilterCreatedVBEventHandler) System.Delegate.Combine(filterCreatedVB, value); }
remove { filterCreatedVB = (_IElvoNoEvents_OnFilterCreatedVBEventHandler) System.Delegate.Remove(filterCreatedVB, value); }
}
_IElvoNoEvents_OnFilterCreatedVBEventHandler filterCreatedVB;


public event _IElvoNoEvents_OnInputPinConnectedVBEventHandler OnInputPinConnectedVB
{
add { inputPinConnectedVB = (_IElvoNoEvents_OnInputPinConnectedVBEventHandler) System.Delegate.Combine(inputPinConnectedVB, value); }
remove { inputPinConnectedVB = (_IElvoNoEvents_OnInputPinConnectedVBEventHandler) System.Delegate.Remove(inputPinConnectedVB, value); }
}
_IElvoNoEvents_OnInputPinConnectedVBEventHandler inputPinConnectedVB;


public event _IElvoNoEvents_OnOutputPinConnectedVBEventHandler OnOutputPinConnectedVB
{
add { outputPinConnectedVB = (_IElvoNoEvents_OnOutputPinConnectedVBEventHandler) System.Delegate.Combine(outputPinConnectedVB, value); }
remove { outputPinConnectedVB = (_IElvoNoEvents_OnOutputPinConnectedVBEventHandler) System.Delegate.Remove(outputPinConnectedVB, value); }
}
_IElvoNoEvents_OnOutputPinConnectedVBEventHandler outputPinConnectedVB;


public event _IElvoNoEvents_DeviceChangedEventHandler DeviceChanged
{
add { deviceChanged = (_IElvoNoEvents_DeviceChangedEventHandler) System.Delegate.Combine(deviceChanged, value); }
remove { deviceChanged = (_IElvoNoEvents_DeviceChangedEventHandler) System.Delegate.Remove(deviceChanged, value); }
}
_IElvoNoEvents_DeviceChangedEventHandler deviceChanged;


public event _IElvoNoEvents_OnDSEventEventHandler OnDSEvent
{
add { dsEvent = (_IElvoNoEvents_OnDSEventEventHandler) System.Delegate.Combine(dsEvent, value); }
remove { dsEvent = (_IElvoNoEvents_OnDSEventEventHandler) System.Delegate.Remove(dsEvent, value); }
}
_IElvoNoEvents_OnDSEventEventHandler dsEvent;


public event _IElvoNoEvents_ExternalHTTPRequestEventHandler ExternalHTTPRequest
{
add { externalHTTPRequest = (_IElvoNoEvents_ExternalHTTPRequestEventHandler) System.Delegate.Combine(externalHTTPRequest, value); }
remove { externalHTTPRequest = (_IElvoNoEvents_ExternalHTTPRequestEventHandler) System.Delegate.Remove(externalHTTPRequest, value); }
}
_IElvoNoEvents_ExternalHTTPRequestEventHandler externalHTTPRequest;


public event _IElvoNoEvents_OnConnectFinischedEventHandler OnConnectFinisched
{
add { connectFinisched = (_IElvoNoEvents_OnConnectFinischedEventHandler) System.Delegate.Combine(connectFinisched, value); }
remove { connectFinisched = (_IElvoNoEvents_OnConnectFinischedEventHandler) System.Delegate.Remove(connectFinisched, value); }
}
_IElvoNoEvents_OnConnectFinischedEventHandler connectFinisched;


public event _IElvoNoEvents_OnConnectFinischedVBEventHandler OnConnectFinischedVB
{
add { connectFinischedVB = (_IElvoNoEvents_OnConnectFinischedVBEventHandler) System.Delegate.Combine(connectFinischedVB, value); }
remove { connectFinischedVB = (_IElvoNoEvents_OnConnectFinischedVBEventHandler) System.Delegate.Remove(connectFinischedVB, value); }
}
_IElvoNoEvents_OnConnectFinischedVBEventHandler connectFinischedVB;

		public AxElvoNo() : 
				base("b0c8c80b-1653-4676-bbaf-31d1459bc7e7")
		{
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}
		
		#region Property Exposure
		
		[DispId(-501), Bindable(BindableSupport.Yes), Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ComAliasName("System.UInt32")]
		public override System.Drawing.Color BackColor
		{
			get
			{
				if (ocx != null && PropsValid())
				{
					return GetColorFromOleColor(((IElvoNo) ocx).BackColor);
				}
				else
				{
					return base.BackColor;
				}
			}
			set
			{
				base.BackColor = value;
				if (ocx != null)
				{
					((IElvoNo) ocx).BackColor = GetOleColorFromColor(value);
				}
			}
		}
		
		[DispId(-514), Bindable(BindableSupport.Yes), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(true)]
		public override bool Enabled
		{
			get
			{
				if (ocx != null && PropsValid())
				{
					return ((IElvoNo) ocx).Enabled;
				}
				else
				{
					return base.Enabled;
				}
			}
			set
			{
				base.Enabled = value;
				if (ocx != null)
				{
					((IElvoNo) ocx).Enabled = value;
				}
			}
		}
		
		[Browsable(false), Bindable(BindableSupport.Yes), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(-515), ComAliasName("System.Int32")]
		public virtual int HWND
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("HWND", ActiveXInvokeKind.PropertyGet);
				}
				return ((IElvoNo) ocx).HWND;
			}
		}

		#endregion
		
		#region Method Exposure
		
		public virtual void AboutBox()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
			}
			((IElvoNo) ocx).AboutBox();
		}
		
		#endregion
		
		#region Event Exposure
		
		protected override void CreateSink()
		{
			try
			{
				#pragma warning disable 0618
				eventMulticaster = new AxElvoNoEventMulticaster(this);
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof (ElvoNo._IElvoNoEvents));
				#pragma warning restore 0618
			}
			catch (System.Exception )
			{
			}
		}
		
		#endregion
		
		#region Bind to Control
		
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

		internal void RaiseOnStarted(object sender, EventArgs e)
		{
			if (started != null) 
				started(sender, e);
		}
		internal void RaiseOnPaused(object sender, EventArgs e)
		{
			if (paused != null) 
				paused(sender, e);
		}
		internal void RaiseOnStopped(object sender, EventArgs e)
		{
			if (stopped != null) 
				stopped(sender, e);
		}
		internal void RaiseOnEndOfStream(object sender, EventArgs e)
		{
			if (endOfStream != null) 
				endOfStream(sender, e);
		}
		internal void RaiseOnLogMessage(object sender, _IElvoNoEvents_LogMessageEvent e)
		{
			if (logMessage != null) 
				logMessage(sender, e);
		}
		internal void RaiseOnOnVideoWindowMouseMove(object sender, _IElvoNoEvents_OnVideoWindowMouseMoveEvent e)
		{
			if (videoWindowMouseMove != null) 
				videoWindowMouseMove(sender, e);
		}
		internal void RaiseOnOnVideoWindowLButtonDown(object sender, _IElvoNoEvents_OnVideoWindowLButtonDownEvent e)
		{
			if (videoWindowLButtonDown != null) 
				videoWindowLButtonDown(sender, e);
		}
		internal void RaiseOnOnVideoWindowLButtonUp(object sender, _IElvoNoEvents_OnVideoWindowLButtonUpEvent e)
		{
			if (videoWindowLButtonUp != null) 
				videoWindowLButtonUp(sender, e);
		}
		internal void RaiseOnOnVideoWindowRButtonDown(object sender, _IElvoNoEvents_OnVideoWindowRButtonDownEvent e)
		{
			if (videoWindowRButtonDown != null) 
				videoWindowRButtonDown(sender, e);
		}
		internal void RaiseOnOnVideoWindowRButtonUp(object sender, _IElvoNoEvents_OnVideoWindowRButtonUpEvent e)
		{
			if (videoWindowRButtonUp != null) 
				videoWindowRButtonUp(sender, e);
		}
		internal void RaiseOnOnVideoWindowMButtonDown(object sender, _IElvoNoEvents_OnVideoWindowMButtonDownEvent e)
		{
			if (videoWindowMButtonDown != null) 
				videoWindowMButtonDown(sender, e);
		}
		internal void RaiseOnOnVideoWindowMButtonUp(object sender, _IElvoNoEvents_OnVideoWindowMButtonUpEvent e)
		{
			if (videoWindowMButtonUp != null) 
				videoWindowMButtonUp(sender, e);
		}
		internal void RaiseOnOnVideoWindowKey(object sender, _IElvoNoEvents_OnVideoWindowKeyEvent e)
		{
			if (videoWindowKey != null) 
				videoWindowKey(sender, e);
		}
		internal void RaiseOnFilterEvent(object sender, _IElvoNoEvents_FilterEventEvent e)
		{
			if (filterEvent != null) 
				filterEvent(sender, e);
		}
		internal void RaiseOnOnFilterCreated(object sender, _IElvoNoEvents_OnFilterCreatedEvent e)
		{
			if (filterCreated != null) 
				filterCreated(sender, e);
		}
		internal void RaiseOnOnInputPinConnected(object sender, _IElvoNoEvents_OnInputPinConnectedEvent e)
		{
			if (inputPinConnected != null) 
				inputPinConnected(sender, e);
		}
		internal void RaiseOnOnOutputPinConnected(object sender, _IElvoNoEvents_OnOutputPinConnectedEvent e)
		{
			if (outputPinConnected != null) 
				outputPinConnected(sender, e);
		}
		internal void RaiseOnOnFilterCreatedVB(object sender, _IElvoNoEvents_OnFilterCreatedVBEvent e)
		{
			if (filterCreatedVB != null) 
				filterCreatedVB(sender, e);
		}
		internal void RaiseOnOnInputPinConnectedVB(object sender, _IElvoNoEvents_OnInputPinConnectedVBEvent e)
		{
			if (inputPinConnectedVB != null) 
				inputPinConnectedVB(sender, e);
		}
		internal void RaiseOnOnOutputPinConnectedVB(object sender, _IElvoNoEvents_OnOutputPinConnectedVBEvent e)
		{
			if (outputPinConnectedVB != null) 
				outputPinConnectedVB(sender, e);
		}
		internal void RaiseOnDeviceChanged(object sender, _IElvoNoEvents_DeviceChangedEvent e)
		{
			if (deviceChanged != null) 
				deviceChanged(sender, e);
		}
		internal void RaiseOnOnDSEvent(object sender, _IElvoNoEvents_OnDSEventEvent e)
		{
			if (dsEvent != null) 
				dsEvent(sender, e);
		}
		internal void RaiseOnExternalHTTPRequest(object sender, _IElvoNoEvents_ExternalHTTPRequestEvent e)
		{
			if (externalHTTPRequest != null) 
				externalHTTPRequest(sender, e);
		}
		internal void RaiseOnOnConnectFinisched(object sender, _IElvoNoEvents_OnConnectFinischedEvent e)
		{
			if (connectFinisched != null) 
				connectFinisched(sender, e);
		}
		internal void RaiseOnOnConnectFinischedVB(object sender, _IElvoNoEvents_OnConnectFinischedVBEvent e)
		{
			if (connectFinischedVB != null) 
				connectFinischedVB(sender, e);
		}
		#endregion
	}
	#region Event classes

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
		
		public string @out;
		public _IElvoNoEvents_ExternalHTTPRequestEvent(string inFile, string inParameter)
		{
			this.inFile = inFile;
			this.inParameter = inParameter;
		}
	}
	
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
