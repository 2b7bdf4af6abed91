namespace AxElvoNo
{
	using System;
	using System.Runtime.InteropServices;
	public delegate void _IElvoNoEvents_LogMessageEventHandler(object sender, _IElvoNoEvents_LogMessageEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowMouseMoveEventHandler(object sender, _IElvoNoEvents_OnVideoWindowMouseMoveEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowLButtonDownEventHandler(object sender, _IElvoNoEvents_OnVideoWindowLButtonDownEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowLButtonUpEventHandler(object sender, _IElvoNoEvents_OnVideoWindowLButtonUpEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowRButtonDownEventHandler(object sender, _IElvoNoEvents_OnVideoWindowRButtonDownEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowRButtonUpEventHandler(object sender, _IElvoNoEvents_OnVideoWindowRButtonUpEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowMButtonDownEventHandler(object sender, _IElvoNoEvents_OnVideoWindowMButtonDownEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowMButtonUpEventHandler(object sender, _IElvoNoEvents_OnVideoWindowMButtonUpEvent e);
	public delegate void _IElvoNoEvents_OnVideoWindowKeyEventHandler(object sender, _IElvoNoEvents_OnVideoWindowKeyEvent e);
	public delegate void _IElvoNoEvents_FilterEventEventHandler(object sender, _IElvoNoEvents_FilterEventEvent e);
	public delegate void _IElvoNoEvents_OnFilterCreatedEventHandler(object sender, _IElvoNoEvents_OnFilterCreatedEvent e);
	public delegate void _IElvoNoEvents_OnInputPinConnectedEventHandler(object sender, _IElvoNoEvents_OnInputPinConnectedEvent e);
	public delegate void _IElvoNoEvents_OnOutputPinConnectedEventHandler(object sender, _IElvoNoEvents_OnOutputPinConnectedEvent e);
	public delegate void _IElvoNoEvents_OnFilterCreatedVBEventHandler(object sender, _IElvoNoEvents_OnFilterCreatedVBEvent e);
	public delegate void _IElvoNoEvents_OnInputPinConnectedVBEventHandler(object sender, _IElvoNoEvents_OnInputPinConnectedVBEvent e);
	public delegate void _IElvoNoEvents_OnOutputPinConnectedVBEventHandler(object sender, _IElvoNoEvents_OnOutputPinConnectedVBEvent e);
	public delegate void _IElvoNoEvents_DeviceChangedEventHandler(object sender, _IElvoNoEvents_DeviceChangedEvent e);
	public delegate void _IElvoNoEvents_OnDSEventEventHandler(object sender, _IElvoNoEvents_OnDSEventEvent e);
	public delegate void _IElvoNoEvents_ExternalHTTPRequestEventHandler(object sender, _IElvoNoEvents_ExternalHTTPRequestEvent e);
	public delegate void _IElvoNoEvents_OnConnectFinischedEventHandler(object sender, _IElvoNoEvents_OnConnectFinischedEvent e);
	public delegate void _IElvoNoEvents_OnConnectFinischedVBEventHandler(object sender, _IElvoNoEvents_OnConnectFinischedVBEvent e);

	// Receives the control's events and raises them on the wrapper.
	[ClassInterface(ClassInterfaceType.None)]
	public class AxElvoNoEventMulticaster : ElvoNo._IElvoNoEvents
	{
		private AxElvoNo parent;

		public AxElvoNoEventMulticaster(AxElvoNo parent)
		{
			this.parent = parent;
		}

		public virtual void Started()
		{
			parent.RaiseOnStarted(parent, EventArgs.Empty);
		}

		public virtual void Paused()
		{
			parent.RaiseOnPaused(parent, EventArgs.Empty);
		}

		public virtual void Stopped()
		{
			parent.RaiseOnStopped(parent, EventArgs.Empty);
		}

		public virtual void EndOfStream()
		{
			parent.RaiseOnEndOfStream(parent, EventArgs.Empty);
		}

		public virtual void LogMessage(int level, string msg)
		{
			parent.RaiseOnLogMessage(parent, new _IElvoNoEvents_LogMessageEvent(level, msg));
		}

		public virtual void OnVideoWindowMouseMove(int x, int y, int keyFlags)
		{
			parent.RaiseOnOnVideoWindowMouseMove(parent, new _IElvoNoEvents_OnVideoWindowMouseMoveEvent(x, y, keyFlags));
		}

		public virtual void OnVideoWindowLButtonDown(bool doubleClick, int x, int y, int keyFlags)
		{
			parent.RaiseOnOnVideoWindowLButtonDown(parent, new _IElvoNoEvents_OnVideoWindowLButtonDownEvent(doubleClick, x, y, keyFlags));
		}

		public virtual void OnVideoWindowLButtonUp(int x, int y, int keyFlags)
		{
			parent.RaiseOnOnVideoWindowLButtonUp(parent, new _IElvoNoEvents_OnVideoWindowLButtonUpEvent(x, y, keyFlags));
		}

		public virtual void OnVideoWindowRButtonDown(bool doubleClick, int x, int y, int keyFlags)
		{
			parent.RaiseOnOnVideoWindowRButtonDown(parent, new _IElvoNoEvents_OnVideoWindowRButtonDownEvent(doubleClick, x, y, keyFlags));
		}

		public virtual void OnVideoWindowRButtonUp(int x, int y, int keyFlags)
		{
			parent.RaiseOnOnVideoWindowRButtonUp(parent, new _IElvoNoEvents_OnVideoWindowRButtonUpEvent(x, y, keyFlags));
		}

		public virtual void OnVideoWindowMButtonDown(bool doubleClick, int x, int y, int keyFlags)
		{
			parent.RaiseOnOnVideoWindowMButtonDown(parent, new _IElvoNoEvents_OnVideoWindowMButtonDownEvent(doubleClick, x, y, keyFlags));
		}

		public virtual void OnVideoWindowMButtonUp(int x, int y, int keyFlags)
		{
			parent.RaiseOnOnVideoWindowMButtonUp(parent, new _IElvoNoEvents_OnVideoWindowMButtonUpEvent(x, y, keyFlags));
		}

		public virtual void OnVideoWindowKey(int virtualKey, bool down, int repeat, int flags)
		{
			parent.RaiseOnOnVideoWindowKey(parent, new _IElvoNoEvents_OnVideoWindowKeyEvent(virtualKey, down, repeat, flags));
		}

		public virtual void FilterEvent(int cookie, int eventCode)
		{
			parent.RaiseOnFilterEvent(parent, new _IElvoNoEvents_FilterEventEvent(cookie, eventCode));
		}

		public virtual void OnFilterCreated(string label, object filter)
		{
			parent.RaiseOnOnFilterCreated(parent, new _IElvoNoEvents_OnFilterCreatedEvent(label, filter));
		}

		public virtual void OnInputPinConnected(string filterLabel, string pinLabel, object filter)
		{
			parent.RaiseOnOnInputPinConnected(parent, new _IElvoNoEvents_OnInputPinConnectedEvent(filterLabel, pinLabel, filter));
		}

		public virtual void OnOutputPinConnected(string filterLabel, string pinLabel, object filter)
		{
			parent.RaiseOnOnOutputPinConnected(parent, new _IElvoNoEvents_OnOutputPinConnectedEvent(filterLabel, pinLabel, filter));
		}

		public virtual void OnFilterCreatedVB(string label)
		{
			parent.RaiseOnOnFilterCreatedVB(parent, new _IElvoNoEvents_OnFilterCreatedVBEvent(label));
		}

		public virtual void OnInputPinConnectedVB(string filterLabel, string pinLabel)
		{
			parent.RaiseOnOnInputPinConnectedVB(parent, new _IElvoNoEvents_OnInputPinConnectedVBEvent(filterLabel, pinLabel));
		}

		public virtual void OnOutputPinConnectedVB(string filterLabel, string pinLabel)
		{
			parent.RaiseOnOnOutputPinConnectedVB(parent, new _IElvoNoEvents_OnOutputPinConnectedVBEvent(filterLabel, pinLabel));
		}

		public virtual void DeviceChanged(bool deviceLost, string device, string deviceName)
		{
			parent.RaiseOnDeviceChanged(parent, new _IElvoNoEvents_DeviceChangedEvent(deviceLost, device, deviceName));
		}

		public virtual void OnDSEvent(int eventCode)
		{
			parent.RaiseOnOnDSEvent(parent, new _IElvoNoEvents_OnDSEventEvent(eventCode));
		}

		public virtual void ExternalHTTPRequest(string inFile, string inParameter, out string @out)
		{
			_IElvoNoEvents_ExternalHTTPRequestEvent e = new _IElvoNoEvents_ExternalHTTPRequestEvent(inFile, inParameter);
			parent.RaiseOnExternalHTTPRequest(parent, e);
			@out = e.@out;
		}

		public virtual void OnConnectFinisched(string filter1Label, string filter2Label, string outPinLabel, string inPinLabel, int errorCode, object filter1, object filter2)
		{
			parent.RaiseOnOnConnectFinisched(parent, new _IElvoNoEvents_OnConnectFinischedEvent(filter1Label, filter2Label, outPinLabel, inPinLabel, errorCode, filter1, filter2));
		}

		public virtual void OnConnectFinischedVB(string filter1Label, string filter2Label, string outPinLabel, string inPinLabel, int errorCode)
		{
			parent.RaiseOnOnConnectFinischedVB(parent, new _IElvoNoEvents_OnConnectFinischedVBEvent(filter1Label, filter2Label, outPinLabel, inPinLabel, errorCode));
		}
	}
}
