using System;
using System.Runtime.InteropServices;
using DwsbcLib;
using InteropControls;
using Xunit;

namespace InteropTests
{
    public class DwsbcEventProviderTests
    {
        // As the runtime does for a COM object: the event interface names its provider, which is
        // made for the object's connection points.
        internal static _DDwsbcEvents_Event Connect(SubClassControl control)
        {
            // The provider type is read from the ComEventInterface attribute of the event
            // interface and created with the control as its source.
            var a = (ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(_DDwsbcEvents_Event), typeof(ComEventInterfaceAttribute));
            return (_DDwsbcEvents_Event)Activator.CreateInstance(a.EventProvider, control);
        }

        [Fact]
        public void WndMessageHandlerWritesBackRetvalAndNodef()
        {
            var control = new SubClassControl();
            var events = Connect(control);
            events.WndMessage += (ref int hwnd, ref int msg, ref int wp, ref int lp, ref int retval, ref short nodef) => { retval = msg + wp; nodef = 1; };
            // The handler sets retval to msg + wp, so 0x100 + 65 gives 0x141, the value checked
            // below.
            int h = 7, m = 0x100, w = 65, l = 0, r = 0; short n = 0;
            control.FireWndMessage(ref h, ref m, ref w, ref l, ref r, ref n);
            Assert.Equal(0x141, r);
            Assert.Equal((short)1, n);
        }

        [Fact]
        public void EachHandlerIsAdvisedAndTheLastRemoveLetsGo()
        {
            var control = new SubClassControl();
            var events = Connect(control);
            int calls = 0;
            // h1 adds 1 and h2 adds 10, so the call count shows which handlers were still attached
            // when the event fired.
            _DDwsbcEvents_DelayedEventEventHandler h1 = (ref int v) => calls++, h2 = (ref int v) => calls += 10;
            events.DelayedEvent -= h1; // nothing subscribed yet: no-op
            events.DelayedEvent += h1;
            events.DelayedEvent += h2;
            // Each subscription advises its own sink, so the two handlers hold cookies 1 and 2.
            Assert.Equal(new[] { 1, 2 }, control.Events.Sinks.Keys);
            events.DelayedEvent -= h1;
            events.DelayedEvent -= h1; // no longer there: no-op
            Assert.Equal(new[] { 2 }, control.Events.Sinks.Keys);
            events.DelayedEvent -= h2;
            Assert.Empty(control.Events.Sinks);
            events.DelayedEvent += h1; // connects again
            int x = 0;
            control.FireDelayedEvent(ref x);
            Assert.Equal(1, calls);
            // Subscribing again after the last removal advises a new sink with cookie 3, and
            // firing calls only h1, so calls is 1.
            Assert.Equal(new[] { 3 }, control.Events.Sinks.Keys);
        }

        [Fact]
        public void DisposeUnadvisesEverySink()
        {
            var control = new SubClassControl();
            var events = Connect(control);
            events.DelayedEvent += (ref int v) => v = -1;
            events.WndMessageX += (ref int a, ref int b, ref int c, ref int d, ref int e, ref short f, ref int g) => e = -1;
            ((IDisposable)events).Dispose();
            Assert.Empty(control.Events.Sinks);
            int x = 5;
            // With every sink unadvised, firing no longer runs the handler that would set x to -1,
            // so x stays 5.
            control.FireDelayedEvent(ref x);
            Assert.Equal(5, x);
        }
    }
}
