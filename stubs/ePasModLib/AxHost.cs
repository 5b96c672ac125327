// Stand-in for the ActiveX hosting of System.Windows.Forms.AxHost, which Mono does not do on
// Linux. Instead of asking COM's registry, it creates the class of this library whose Guid is
// the control's CLSID, and then lets the wrapper attach its interface.
namespace ActiveX
{
    using System;
    using System.ComponentModel;
    using System.Linq;
    using System.Windows.Forms;

    public class AxHost : Control, ISupportInitialize
    {
        private readonly Guid clsid;
        private object ocx;

        protected AxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
        }

        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        public object GetOcx()
        {
            return ocx;
        }

        protected virtual void AttachInterfaces()
        {
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            CreateOcx();
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            CreateOcx();
            base.OnHandleCreated(e);
        }

        private void CreateOcx()
        {
            if (ocx != null)
                return;
            ocx = Activator.CreateInstance(typeof(AxHost).Assembly.GetTypes().First(t => t.IsClass && t.GUID == clsid));
            AttachInterfaces();
        }
    }
}
