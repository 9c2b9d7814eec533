/*
 * Checks that AxSubClass raises the control's events as .NET events. When a handler is attached,
 * the values it sets flow back through the ref arguments to the caller. When none is attached,
 * those arguments are left as they were.
 */
using AxDwsbcLib;
using InteropControls;
using Xunit;

namespace InteropTests
{
    public class AxSubClassTests
    {
        // Mono's AxHost creates no ActiveX control and advises no sink, so the multicaster that
        // AxSubClass.CreateSink would connect is advised on the stand-in here.
        [Fact]
        public void WndMessageXReachesTheWrapperAndComesBack()
        {
            var control = new SubClassControl();
            using (var ax = new AxSubClass())
            {
                int cookie;
                // Advising the multicaster makes every event the control fires reach the
                // AxSubClass instance.
                control.Events.Advise(new AxSubClassEventMulticaster(ax), out cookie);
                object sender = null;
                // The handler doubles process (21 gives 42) and sets nodef, so the assertions show
                // the values written in the event arguments are copied back to the ref parameters.
                ax.WndMessageX += (s, e) => { sender = s; e.retval = e.process * 2; e.nodef = 1; };
                int wnd = 1, msg = 2, wp = 3, lp = 4, retval = 0, process = 21; short nodef = 0;
                control.FireWndMessageX(ref wnd, ref msg, ref wp, ref lp, ref retval, ref nodef, ref process);
                Assert.Same(ax, sender);
                Assert.Equal(42, retval);
                Assert.Equal((short)1, nodef);
            }
        }

        [Fact]
        public void EventWithoutHandlerLeavesValuesAlone()
        {
            var control = new SubClassControl();
            using (var ax = new AxSubClass())
            {
                int cookie;
                control.Events.Advise(new AxSubClassEventMulticaster(ax), out cookie);
                // Non-zero starting values make it visible that nothing overwrote them.
                int lvalue = 9, hwnd = 1, msg = 2, wp = 3, lp = 4, retval = 5; short nodef = 1;
                control.FireDelayedEvent(ref lvalue);
                control.FireWndMessage(ref hwnd, ref msg, ref wp, ref lp, ref retval, ref nodef);
                Assert.Equal(9, lvalue);
                Assert.Equal(5, retval);
                Assert.Equal((short)1, nodef);
            }
        }
    }
}
