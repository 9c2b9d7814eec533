/*
 * Hosts an ActiveX control in a Windows Forms AxHost so a form can place it and receive its three
 * events as ordinary .NET events. AttachInterfaces stores the control's interface in ocx, and
 * CreateSink then connects an AxSubClassEventMulticaster to the control's event interface through
 * a connection point. The multicaster calls the internal Raise methods, and each Raise method
 * invokes whatever handlers are subscribed. Each event passes a plain class with public fields
 * rather than an EventArgs.
 */
using System.Windows.Forms;

namespace AxDwsbcLib
{
    /// <summary>
    /// Hosts the window-subclassing control on a form and turns its three events into .NET
    /// events whose handlers change the event object's fields; the multicaster copies them back.
    /// </summary>
    [AxHost.Clsid("{b5089f40-6edc-101c-b41c-00aa0036005a}")]
    [System.ComponentModel.DesignTimeVisible(true)]
    [System.ComponentModel.DefaultEvent("DelayedEvent")]
    public class AxSubClass : AxHost
    {
        /// <summary>
        /// Set by AttachInterfaces. CreateSink hands it to the connection point, so it must be
        /// assigned before the sink is created.
        /// </summary>
        private DwsbcLib._DDwsbc ocx;
        private AxSubClassEventMulticaster eventMulticaster;
        /// <summary>
        /// Holds the live event connection. DetachSink disconnects through it, so it is only set
        /// once CreateSink has run.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The string is the same class id as the Clsid attribute, and AxHost uses it to create the
        /// control.
        /// </summary>
        public AxSubClass() : base("b5089f40-6edc-101c-b41c-00aa0036005a")
        {
        }

        /// <summary>
        /// Subscribers attach to these three events, and the Raise methods below invoke them.
        /// </summary>
        public event _DDwsbcEvents_DelayedEventEventHandler DelayedEvent;
        public event _DDwsbcEvents_WndMessageXEventHandler WndMessageX;
        public event _DDwsbcEvents_WndMessageEventHandler WndMessage;

        // AxHost calls these three once the control exists and when it goes away.
        protected override void CreateSink()
        {
            // The multicaster gets this host so it can call the Raise methods below.
            eventMulticaster = new AxSubClassEventMulticaster(this);
            // Subscribes the multicaster to the control's _DDwsbcEvents connection point, so
            // control events start reaching it from here on.
            cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(DwsbcLib._DDwsbcEvents));
        }

        protected override void DetachSink()
        {
            // Ends the subscription made in CreateSink. After this, the control's events no longer
            // reach any handler.
            cookie.Disconnect();
        }

        protected override void AttachInterfaces()
        {
            ocx = (DwsbcLib._DDwsbc)GetOcx();
        }

        internal void RaiseOnDelayedEvent(object sender, _DDwsbcEvents_DelayedEventEvent e)
        {
            // With no subscriber the event is dropped, and e keeps the values the multicaster put
            // in it.
            if (DelayedEvent != null)
            {
                DelayedEvent(sender, e);
            }
        }

        internal void RaiseOnWndMessageX(object sender, _DDwsbcEvents_WndMessageXEvent e)
        {
            if (WndMessageX != null)
            {
                WndMessageX(sender, e);
            }
        }

        internal void RaiseOnWndMessage(object sender, _DDwsbcEvents_WndMessageEvent e)
        {
            if (WndMessage != null)
            {
                WndMessage(sender, e);
            }
        }
    }

    /// <summary>
    /// Each delegate takes the mutable event object, not an EventArgs, so a handler writes its
    /// results into that object's fields.
    /// </summary>
    public delegate void _DDwsbcEvents_DelayedEventEventHandler(object sender, _DDwsbcEvents_DelayedEventEvent e);
    public delegate void _DDwsbcEvents_WndMessageXEventHandler(object sender, _DDwsbcEvents_WndMessageXEvent e);
    public delegate void _DDwsbcEvents_WndMessageEventHandler(object sender, _DDwsbcEvents_WndMessageEvent e);

    // The lower-case field names are those of the control's event parameters.
    public class _DDwsbcEvents_DelayedEventEvent
    {
        public int lvalue;

        public _DDwsbcEvents_DelayedEventEvent(int lvalue)
        {
            this.lvalue = lvalue;
        }
    }

    /// <summary>
    /// Carries one field more than the WndMessage event, process, and names the window field wnd
    /// rather than hwnd.
    /// </summary>
    public class _DDwsbcEvents_WndMessageXEvent
    {
        public int wnd;
        public int msg;
        public int wp;
        public int lp;
        public int retval;
        /// <summary>
        /// nodef is a short, so handlers set it as a number, not as a bool.
        /// </summary>
        public short nodef;
        public int process;

        public _DDwsbcEvents_WndMessageXEvent(int wnd, int msg, int wp, int lp, int retval, short nodef, int process)
        {
            this.wnd = wnd;
            this.msg = msg;
            this.wp = wp;
            this.lp = lp;
            this.retval = retval;
            this.nodef = nodef;
            this.process = process;
        }
    }

    public class _DDwsbcEvents_WndMessageEvent
    {
        public int hwnd;
        public int msg;
        public int wp;
        public int lp;
        public int retval;
        public short nodef;

        public _DDwsbcEvents_WndMessageEvent(int hwnd, int msg, int wp, int lp, int retval, short nodef)
        {
            this.hwnd = hwnd;
            this.msg = msg;
            this.wp = wp;
            this.lp = lp;
            this.retval = retval;
            this.nodef = nodef;
        }
    }
}
