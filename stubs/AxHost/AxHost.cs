// Stand-in for System.Windows.Forms.AxHost: there is no COM here, and Mono's AxHost throws as
// soon as its form is shown. This one is a plain Control. It creates the control object for the
// wrapper's CLSID by finding the class that carries that Guid (the stand-in controls in stubs/),
// returns it from GetOcx(), and calls the wrapper's AttachInterfaces and CreateSink once it has
// it; ConnectionPointCookie hands the wrapper's event multicaster to that object, which raises
// its events by calling it. A CLSID with no such class leaves GetOcx() null.
// Only the members the wrappers in 001 and 003 use.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxHosting
{
    /// <summary>What a control object offers to connect an event sink, in place of COM's connection points.</summary>
    public interface IEventSource
    {
        void Advise(object sink, Type eventInterface);
        void Unadvise(object sink);
    }

    public class AxHost : Control, ISupportInitialize
    {
        private readonly Guid clsid;
        private object instance;
        private bool created;

        protected AxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        public new virtual bool Enabled
        {
            get { return base.Enabled; }
            set { base.Enabled = value; }
        }

        public object GetOcx()
        {
            if (!created)
            {
                created = true;
                Type type = FindControlClass();
                if (type != null)
                {
                    instance = Activator.CreateInstance(type);
                    AttachInterfaces();
                    CreateSink();
                }
            }
            return instance;
        }

        private Type FindControlClass()
        {
            foreach (AssemblyName name in GetType().Assembly.GetReferencedAssemblies())
            {
                try { Assembly.Load(name); }
                catch (Exception) { }
            }
            return AppDomain.CurrentDomain.GetAssemblies()
                .SelectMany(a => { try { return a.GetTypes(); } catch (ReflectionTypeLoadException e) { return e.Types.Where(t => t != null).ToArray(); } })
                .FirstOrDefault(t => t.IsClass && !t.IsAbstract && t.IsDefined(typeof(GuidAttribute), false) && t.GUID == clsid);
        }

        public void BeginInit() { }

        public void EndInit()
        {
            GetOcx();
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            GetOcx();
            base.OnHandleCreated(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && instance != null)
            {
                DetachSink();
                var control = instance as IDisposable;
                if (control != null)
                    control.Dispose();
            }
            base.Dispose(disposing);
        }

        protected virtual void AttachInterfaces() { }
        protected virtual void CreateSink() { }
        protected virtual void DetachSink() { }

        protected bool PropsValid()
        {
            return instance != null;
        }

        protected delegate void AboutBoxDelegate();

        protected void SetAboutBoxDelegate(AboutBoxDelegate d) { }

        protected static Color GetColorFromOleColor(uint color)
        {
            return ColorTranslator.FromOle((int)color);
        }

        protected static uint GetOleColorFromColor(Color color)
        {
            return (uint)ColorTranslator.ToOle(color);
        }

        public enum ActiveXInvokeKind
        {
            MethodInvoke,
            PropertyGet,
            PropertySet
        }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base(string.Format("The ActiveX control is not there for {0} ({1}).", name, kind)) { }
        }

        [AttributeUsage(AttributeTargets.Class, Inherited = false)]
        public sealed class ClsidAttribute : Attribute
        {
            public ClsidAttribute(string clsid)
            {
                Value = clsid;
            }

            public string Value { get; private set; }
        }

        public class ConnectionPointCookie
        {
            private readonly IEventSource source;
            private object sink;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                if (!eventInterface.IsInstanceOfType(sink))
                    throw new InvalidCastException("The sink does not implement " + eventInterface.Name + ".");
                this.source = (IEventSource)source;
                this.sink = sink;
                this.source.Advise(sink, eventInterface);
            }

            public void Disconnect()
            {
                if (sink != null)
                    source.Unadvise(sink);
                sink = null;
            }
        }
    }
}
