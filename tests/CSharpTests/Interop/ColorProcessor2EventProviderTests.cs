using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using ColorProcessor2Lib;
using InteropControls;
using Xunit;

namespace InteropTests
{
    public class ColorProcessor2EventProviderTests
    {
        // The control's events are unknown, so there is no add_ method: the test takes its two
        // steps (Init, then one advised helper in the list) by reflection.
        [Fact]
        public void DisposeUnadvisesTheHelpersAtTheControlsConnectionPoint()
        {
            var control = new ColorProcessor2Control();
            var a = (ComEventInterfaceAttribute)Attribute.GetCustomAttribute(typeof(_DColorProcessor2Events_Event), typeof(ComEventInterfaceAttribute));
            var provider = (IDisposable)Activator.CreateInstance(a.EventProvider, control);
            const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;
            a.EventProvider.GetMethod("Init", Private).Invoke(provider, null);
            var helper = new _DColorProcessor2Events_SinkHelper();
            control.Events.Advise(helper, out helper.m_dwCookie);
            ((ArrayList)a.EventProvider.GetField("m_aEventSinkHelpers", Private).GetValue(provider)).Add(helper);
            provider.Dispose();
            Assert.Empty(control.Events.Sinks);
            provider.Dispose(); // already let go: nothing to do
        }
    }
}
