// Base of the stand-ins for the imaging and capture libraries' ActiveX controls (outside code
// that can't be had here). AxHost can't create a window under Mono, so each stand-in is a plain
// Windows Forms control that keeps the members the form designer sets: OcxState and
// ISupportInitialize. Controls that the real library hides at run time stay hidden.
using System.ComponentModel;
using System.Windows.Forms;

namespace Stubs
{
    public abstract class AxControl : Control, ISupportInitialize
    {
        protected AxControl(bool visibleAtRunTime = false)
        {
            Visible = visibleAtRunTime;
        }

        /// <summary>Kept as the designer sets it; the stand-ins have no persisted state.</summary>
        public AxHost.State OcxState { get; set; }

        public void BeginInit() { }

        public void EndInit() { }
    }
}
