namespace AxMVVideoSourceControl
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using AxHost = AxHosting.AxHost;


    // The video-source combo box, wrapped as its siblings are. Its CLSID is this program's own:
    // no control is registered under it here, so the combo stays empty (the scanner hides it).
    [DesignTimeVisibleAttribute(true)]
    [DefaultEventAttribute("SelectedVideoDeviceChanged")]
    [AxHost.ClsidAttribute("{943836a5-680a-483e-8321-414140a48bf4}")]
    public class AxCVideoSourceComboBox : AxHost
    {

        private MVVideoSourceControl.IVideoSourceComboBox ocx;

        private AxCVideoSourceComboBoxEventMulticaster eventMulticaster;

        private AxHost.ConnectionPointCookie cookie;

        public AxCVideoSourceComboBox() :
                base("943836a5-680a-483e-8321-414140a48bf4")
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

        public event System.EventHandler SelectedVideoDeviceChanged;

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
                eventMulticaster = new AxCVideoSourceComboBoxEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MVVideoSourceControl._IVideoSourceComboBoxEvents));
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
                ocx = ((MVVideoSourceControl.IVideoSourceComboBox)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        internal void RaiseOnSelectedVideoDeviceChanged(object sender, System.EventArgs e)
        {
            if (this.SelectedVideoDeviceChanged != null)
                this.SelectedVideoDeviceChanged(sender, e);
        }
    }
}
