using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxDwsbcLib
{
    /// <summary>
    /// Exposes no class interface to COM, so the control calls this object only through the
    /// _DDwsbcEvents interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxSubClassEventMulticaster : DwsbcLib._DDwsbcEvents
    {
        private AxSubClass parent;

        public AxSubClassEventMulticaster(AxSubClass parent)
        {
            this.parent = parent;
        }

        public virtual void DelayedEvent(ref int lvalue)
        {
            _DDwsbcEvents_DelayedEventEvent e = new _DDwsbcEvents_DelayedEventEvent(lvalue);
            parent.RaiseOnDelayedEvent(parent, e);
            // Returns any listener's change through the ref parameter.
            lvalue = e.lvalue;
        }

        public virtual void WndMessageX(ref int wnd, ref int msg, ref int wp, ref int lp, ref int retval, ref short nodef, ref int process)
        {
            _DDwsbcEvents_WndMessageXEvent e = new _DDwsbcEvents_WndMessageXEvent(wnd, msg, wp, lp, retval, nodef, process);
            parent.RaiseOnWndMessageX(parent, e);
            // Copied back only after every listener has run, so the control receives the last
            // value any handler set.
            wnd = e.wnd;
            msg = e.msg;
            wp = e.wp;
            lp = e.lp;
            retval = e.retval;
            nodef = e.nodef;
            process = e.process;
        }

        public virtual void WndMessage(ref int hwnd, ref int msg, ref int wp, ref int lp, ref int retval, ref short nodef)
        {
            _DDwsbcEvents_WndMessageEvent e = new _DDwsbcEvents_WndMessageEvent(hwnd, msg, wp, lp, retval, nodef);
            parent.RaiseOnWndMessage(parent, e);
            hwnd = e.hwnd;
            msg = e.msg;
            wp = e.wp;
            lp = e.lp;
            retval = e.retval;
            nodef = e.nodef;
        }
    }
}
