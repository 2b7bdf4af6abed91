namespace AxMVVideoSourceControl
{
    using System;
    using System.Runtime.InteropServices;

    // Each receives its control's events and raises them on the wrapper.

    [ClassInterface(ClassInterfaceType.None)]
    public class AxMVFilterPropertyControlEventMulticaster : MVVideoSourceControl._IMVFilterPropertyControlEvents
    {

        private AxMVFilterPropertyControl parent;

        public AxMVFilterPropertyControlEventMulticaster(AxMVFilterPropertyControl parent)
        {
            this.parent = parent;
        }

        public virtual void OnStatusDirty()
        {
            this.parent.RaiseOnOnStatusDirty(this.parent, EventArgs.Empty);
        }

        public virtual void OnStatusValidate()
        {
            this.parent.RaiseOnOnStatusValidate(this.parent, EventArgs.Empty);
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxMVFrameRateComboBoxEventMulticaster : MVVideoSourceControl._IMVFrameRateComboBoxEvents
    {

        private AxMVFrameRateComboBox parent;

        public AxMVFrameRateComboBoxEventMulticaster(AxMVFrameRateComboBox parent)
        {
            this.parent = parent;
        }

        public virtual void SelectedFramerateChanged()
        {
            this.parent.RaiseOnSelectedFramerateChanged(this.parent, EventArgs.Empty);
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxMVSeekingSliderEventMulticaster : MVVideoSourceControl._IMVSeekingSliderEvents
    {

        private AxMVSeekingSlider parent;

        public AxMVSeekingSliderEventMulticaster(AxMVSeekingSlider parent)
        {
            this.parent = parent;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxMVTriggerButtonEventMulticaster : MVVideoSourceControl._IMVTriggerButtonEvents
    {

        private AxMVTriggerButton parent;

        public AxMVTriggerButtonEventMulticaster(AxMVTriggerButton parent)
        {
            this.parent = parent;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxCSelectInputComboBoxEventMulticaster : MVVideoSourceControl._ISelectInputComboBoxEvents
    {

        private AxCSelectInputComboBox parent;

        public AxCSelectInputComboBoxEventMulticaster(AxCSelectInputComboBox parent)
        {
            this.parent = parent;
        }

        public virtual void SelectedInputChanged()
        {
            this.parent.RaiseOnSelectedInputChanged(this.parent, EventArgs.Empty);
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxCVideoFormatComboBoxEventMulticaster : MVVideoSourceControl._IVideoFormatComboBoxEvents
    {

        private AxCVideoFormatComboBox parent;

        public AxCVideoFormatComboBoxEventMulticaster(AxCVideoFormatComboBox parent)
        {
            this.parent = parent;
        }

        public virtual void SelectedVideoFormatChanged()
        {
            this.parent.RaiseOnSelectedVideoFormatChanged(this.parent, EventArgs.Empty);
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxCVideoSizeComboBoxEventMulticaster : MVVideoSourceControl._IVideoSizeComboBoxEvents
    {

        private AxCVideoSizeComboBox parent;

        public AxCVideoSizeComboBoxEventMulticaster(AxCVideoSizeComboBox parent)
        {
            this.parent = parent;
        }

        public virtual void SelectedVideoSizeChanged()
        {
            this.parent.RaiseOnSelectedVideoSizeChanged(this.parent, EventArgs.Empty);
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    public class AxCVideoSourceComboBoxEventMulticaster : MVVideoSourceControl._IVideoSourceComboBoxEvents
    {

        private AxCVideoSourceComboBox parent;

        public AxCVideoSourceComboBoxEventMulticaster(AxCVideoSourceComboBox parent)
        {
            this.parent = parent;
        }

        public virtual void SelectedVideoDeviceChanged()
        {
            this.parent.RaiseOnSelectedVideoDeviceChanged(this.parent, EventArgs.Empty);
        }
    }
}
