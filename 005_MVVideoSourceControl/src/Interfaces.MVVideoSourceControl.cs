namespace MVVideoSourceControl
{
    using System.Runtime.InteropServices;

    // The interfaces of the video-source controls that the sink helpers here and the wrappers in
    // AxMVVideoSourceControl use.

    public interface IMVFilterPropertyControl
    {
        bool Enabled { get; set; }
        int CurrentPage { get; set; }
        void Init(string filter, object control, int pages);
        void Apply(bool allPages);
        void Activate();
        void GetMaxSize(string filter, object control, int pages, out int width, out int height);
        void ReleasePages();
    }

    public interface IMVFrameRateComboBox
    {
        bool Enabled { get; set; }
        double FrameInterval { get; set; }
        void Init(string sourceFilter, object control);
    }

    public interface IMVSeekingSlider
    {
        bool Enabled { get; set; }
        int HWND { get; }
        void Init(object control);
    }

    public interface IMVTriggerButton
    {
        bool Enabled { get; set; }
        int HWND { get; }
        bool TabStop { get; set; }
        string Caption { get; set; }
        void Init(string filter, object control);
    }

    public interface ISelectInputComboBox
    {
        bool Enabled { get; set; }
        int OutputPin { get; set; }
        void Init(string sourceFilter, object control);
    }

    public interface IVideoFormatComboBox
    {
        bool Enabled { get; set; }
        int SelectedFormat { get; set; }
        void Init(string sourceFilter, object control);
    }

    public interface IVideoSizeComboBox
    {
        bool Enabled { get; set; }
        int SelectedSize { get; set; }
        void Init(string sourceFilter, object control, int format);
    }

    public interface IVideoSourceComboBox
    {
        bool Enabled { get; set; }
        void Init(string sourceFilter, object control);
    }

    public interface _IMVFilterPropertyControlEvents
    {
        void OnStatusDirty();
        void OnStatusValidate();
    }

    public interface _IMVFrameRateComboBoxEvents
    {
        void SelectedFramerateChanged();
    }

    public interface _IMVSeekingSliderEvents
    {
    }

    public interface _IMVTriggerButtonEvents
    {
    }

    public interface _ISelectInputComboBoxEvents
    {
        void SelectedInputChanged();
    }

    public interface _IVideoFormatComboBoxEvents
    {
        void SelectedVideoFormatChanged();
    }

    public interface _IVideoSizeComboBoxEvents
    {
        void SelectedVideoSizeChanged();
    }

    public interface _IVideoSourceComboBoxEvents
    {
        void SelectedVideoDeviceChanged();
    }

    public delegate void _IMVFilterPropertyControlEvents_OnStatusDirtyEventHandler();
    public delegate void _IMVFilterPropertyControlEvents_OnStatusValidateEventHandler();
    public delegate void _IMVFrameRateComboBoxEvents_SelectedFramerateChangedEventHandler();
    public delegate void _ISelectInputComboBoxEvents_SelectedInputChangedEventHandler();
    public delegate void _IVideoFormatComboBoxEvents_SelectedVideoFormatChangedEventHandler();
    public delegate void _IVideoSizeComboBoxEvents_SelectedVideoSizeChangedEventHandler();
    public delegate void _IVideoSourceComboBoxEvents_SelectedVideoDeviceChangedEventHandler();
}
