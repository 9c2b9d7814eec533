// Stands in for the window-subclassing ActiveX control (DwsbcLib.SubClass, CLSID
// B5089F40-6EDC-101C-B41C-00AA0036005A). It subclasses no window: the Fire methods raise its
// events to every advised _DDwsbcEvents sink and hand back what the sinks wrote into the ref values.
using System;
using System.Runtime.InteropServices.ComTypes;
using DwsbcLib;

namespace InteropControls
{
    public class SubClassControl : IConnectionPointContainer
    {
        public readonly ConnectionPoint Events;

        public SubClassControl()
        {
            Events = new ConnectionPoint(this, typeof(_DDwsbcEvents));
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            ppCP = Events.For(riid);
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }

        public void FireDelayedEvent(ref int lvalue)
        {
            foreach (_DDwsbcEvents sink in Events.Snapshot())
            {
                sink.DelayedEvent(ref lvalue);
            }
        }

        public void FireWndMessageX(ref int wnd, ref int msg, ref int wp, ref int lp, ref int retval, ref short nodef, ref int process)
        {
            foreach (_DDwsbcEvents sink in Events.Snapshot())
            {
                sink.WndMessageX(ref wnd, ref msg, ref wp, ref lp, ref retval, ref nodef, ref process);
            }
        }

        public void FireWndMessage(ref int hwnd, ref int msg, ref int wp, ref int lp, ref int retval, ref short nodef)
        {
            foreach (_DDwsbcEvents sink in Events.Snapshot())
            {
                sink.WndMessage(ref hwnd, ref msg, ref wp, ref lp, ref retval, ref nodef);
            }
        }
    }
}
