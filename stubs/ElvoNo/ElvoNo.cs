// Stand-in for the camera/video-graph ActiveX control (ElvoNo) that the rack scanner hosts
// through 003's AxElvoNo wrapper: its interop interfaces, and the control object for its CLSID.
// The control holds a graph of filters under labels; LoadConfig builds it from a graph file
// (one filter label a line, the source first), raising OnFilterCreatedVB for each filter and
// OnOutputPinConnectedVB as each is connected to the next; Start, Pause and Stop raise Started,
// Paused and Stopped. While the graph runs, a worker passes a frame from the source down the
// filters every quarter second. Only the members the program uses.
using System;
using System.Collections.Generic;
using System.IO;
using System.Drawing;
using System.Linq;
using System.Threading;
using System.Runtime.InteropServices;
using AxHosting;

namespace ElvoNo
{
    public interface IElvoNo
    {
        uint BackColor { get; set; }
        bool Enabled { get; set; }
        int HWND { get; }
        void AboutBox();
    }

    public interface _IElvoNoEvents
    {
        void Started();
        void Paused();
        void Stopped();
        void EndOfStream();
        void LogMessage(int level, string msg);
        void OnVideoWindowMouseMove(int x, int y, int keyFlags);
        void OnVideoWindowLButtonDown(bool doubleClick, int x, int y, int keyFlags);
        void OnVideoWindowLButtonUp(int x, int y, int keyFlags);
        void OnVideoWindowRButtonDown(bool doubleClick, int x, int y, int keyFlags);
        void OnVideoWindowRButtonUp(int x, int y, int keyFlags);
        void OnVideoWindowMButtonDown(bool doubleClick, int x, int y, int keyFlags);
        void OnVideoWindowMButtonUp(int x, int y, int keyFlags);
        void OnVideoWindowKey(int virtualKey, bool down, int repeat, int flags);
        void FilterEvent(int cookie, int eventCode);
        void OnFilterCreated(string label, object filter);
        void OnInputPinConnected(string filterLabel, string pinLabel, object filter);
        void OnOutputPinConnected(string filterLabel, string pinLabel, object filter);
        void OnFilterCreatedVB(string label);
        void OnInputPinConnectedVB(string filterLabel, string pinLabel);
        void OnOutputPinConnectedVB(string filterLabel, string pinLabel);
        void DeviceChanged(bool deviceLost, string device, string deviceName);
        void OnDSEvent(int eventCode);
        void ExternalHTTPRequest(string inFile, string inParameter, out string @out);
        void OnConnectFinisched(string filter1Label, string filter2Label, string outPinLabel, string inPinLabel, int errorCode, object filter1, object filter2);
        void OnConnectFinischedVB(string filter1Label, string filter2Label, string outPinLabel, string inPinLabel, int errorCode);
    }

    public enum IMVSC_GRAPH_STATE
    {
        IMVSC_GRAPH_STATE_STOPPED = 0,
        IMVSC_GRAPH_STATE_PAUSED = 1,
        IMVSC_GRAPH_STATE_RUNNING = 2
    }

    public interface IMVSCFilterGraph
    {
        object GetFilter(string label);
        void LoadConfig(string fileName);
        void UnloadConfig();
        void Start();
        void Pause();
        void Stop();
        int State { get; }
    }

    public interface IMVSCFilterGraph2
    {
        object GetFilter(string label);
        void LoadConfig(string fileName);
        void UnloadConfig();
        void Start();
        void Pause();
        void Stop();
        IMVSC_GRAPH_STATE State { get; }
    }

    public interface IMVSCSetupVideoStream
    {
        void GetCurrentVideoFormat(string filterLabel, ref int videoFormat, ref int triggerMode);
        void SetVideoFormat(string filterLabel, int videoFormat, int triggerMode);
    }

    [Guid("b0c8c80b-1653-4676-bbaf-31d1459bc7e7")]
    [ClassInterface(ClassInterfaceType.None)]
    public class ElvoNoClass : IElvoNo, IMVSCFilterGraph, IMVSCFilterGraph2, IMVSCSetupVideoStream, IEventSource, IDisposable
    {
        private readonly List<_IElvoNoEvents> sinks = new List<_IElvoNoEvents>();
        private readonly List<KeyValuePair<string, object>> filters = new List<KeyValuePair<string, object>>();
        private readonly Dictionary<string, int[]> videoFormats = new Dictionary<string, int[]>();
        private volatile IMVSC_GRAPH_STATE state = IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_STOPPED;
        private volatile object worker;

        public uint BackColor { get; set; }
        public bool Enabled { get; set; }
        public int HWND { get { return 0; } }
        public void AboutBox() { }

        public void Advise(object sink, Type eventInterface)
        {
            sinks.Add((_IElvoNoEvents)sink);
        }

        public void Unadvise(object sink)
        {
            sinks.Remove((_IElvoNoEvents)sink);
        }

        private void Raise(Action<_IElvoNoEvents> raise)
        {
            foreach (_IElvoNoEvents sink in sinks.ToArray())
                raise(sink);
        }

        public object GetFilter(string label)
        {
            return filters.Where(f => f.Key == label).Select(f => f.Value).FirstOrDefault();
        }

        public void LoadConfig(string fileName)
        {
            UnloadConfig();
            string previous = null;
            foreach (string line in File.ReadAllLines(fileName))
            {
                string label = line.Trim();
                if (label.Length == 0)
                    continue;
                filters.Add(new KeyValuePair<string, object>(label, CreateFilter(label)));
                Raise(s => s.OnFilterCreatedVB(label));
                if (previous != null)
                    Raise(s => s.OnOutputPinConnectedVB(previous, "Output"));
                previous = label;
            }
        }

        /// <summary>The stand-in filter for a label of the graph file.</summary>
        private object CreateFilter(string label)
        {
            switch (label)
            {
                case "Scanner": return new ABSCameraSource.CameraSource("RACK_CAMERA_IMAGE");
                case "Reader": return new ABSCameraSource.CameraSource("READER_1D_IMAGE");
                case "Crop": return new MVCrop.Crop();
                case "LookUp": return new MVLookUpTable.LookUpTable();
                case "Grabber": return new MVGrabber.Grabber(() => FrameBefore(label));
                case "Decoder": return new SteribarDecoder.CSteribarDecoder(false);
                case "Linear Decoder": return new SteribarDecoder.CSteribarDecoder(true);
                default: return label.StartsWith("Linear") ? new MVLinFilter.LinFilter() : new object();
            }
        }

        /// <summary>A frame from the source, passed down the filters before the one labelled stopAt (all of them for null).</summary>
        private Bitmap FrameBefore(string stopAt)
        {
            var source = filters.Select(f => f.Value).OfType<ABSCameraSource.CameraSource>().FirstOrDefault();
            Bitmap frame = source == null ? null : source.Capture();
            foreach (var filter in filters)
            {
                if (frame == null || filter.Key == stopAt)
                    break;
                var step = filter.Value as IFrameFilter;
                if (step == null)
                    continue;
                Bitmap next = step.Process(frame);
                if (next != frame)
                    frame.Dispose();
                frame = next;
            }
            return frame;
        }

        private void Run(object run)
        {
            while (state != IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_STOPPED && run == worker)
            {
                try
                {
                    if (state == IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_RUNNING)
                        using (FrameBefore(null)) { }
                }
                catch (Exception e)
                {
                    Console.WriteLine(e.Message);
                }
                Thread.Sleep(250);
            }
        }

        public void UnloadConfig()
        {
            Stop();
            filters.Clear();
        }

        public void Start()
        {
            bool wasStopped = state == IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_STOPPED;
            state = IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_RUNNING;
            Raise(s => s.Started());
            if (wasStopped)
            {
                worker = new object();
                new Thread(Run) { IsBackground = true }.Start(worker);
            }
        }

        public void Pause()
        {
            state = IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_PAUSED;
            Raise(s => s.Paused());
        }

        public void Stop()
        {
            if (state == IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_STOPPED)
                return;
            state = IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_STOPPED;
            worker = null;
            Raise(s => s.Stopped());
        }

        /// <summary>The hosting control is gone: its graph stops, as a released control's does.</summary>
        public void Dispose()
        {
            Stop();
        }

        public IMVSC_GRAPH_STATE State { get { return state; } }

        int IMVSCFilterGraph.State { get { return (int)state; } }

        public void GetCurrentVideoFormat(string filterLabel, ref int videoFormat, ref int triggerMode)
        {
            int[] format;
            if (videoFormats.TryGetValue(filterLabel, out format))
            {
                videoFormat = format[0];
                triggerMode = format[1];
            }
        }

        public void SetVideoFormat(string filterLabel, int videoFormat, int triggerMode)
        {
            videoFormats[filterLabel] = new[] { videoFormat, triggerMode };
        }
    }
}
