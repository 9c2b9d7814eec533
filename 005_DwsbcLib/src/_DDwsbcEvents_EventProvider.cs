/*
 * Bridges .NET event subscriptions to a COM connection point on the container given to the
 * constructor. Each add method looks up the connection point on first use, advises a new sink
 * helper holding one delegate, and keeps that helper in a list. Each remove method finds the first
 * helper holding an equal delegate and unadvises it by its cookie. When the last helper goes, the
 * connection point is released and the list is dropped, so a later add looks it up again. Both
 * fields are shared state, read and changed only while the instance is locked.
 */
namespace DwsbcLib
{
	using System;
	using System.Collections;
	using System.Runtime.InteropServices;
	using System.Runtime.InteropServices.ComTypes;

	internal sealed partial class _DDwsbcEvents_EventProvider : _DDwsbcEvents_Event, IDisposable
	{
		// Fields
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Sink helpers now advised; null before the first add and again after the last remove.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;
		private IConnectionPointContainer m_ConnectionPointContainer;

		// Methods
		public _DDwsbcEvents_EventProvider(object container)
		{
			// Throws InvalidCastException if the container lacks IConnectionPointContainer; the
			// connection point itself is not looked up until the first add.
			m_ConnectionPointContainer = (IConnectionPointContainer)container;
		}

		public void add_DelayedEvent(_DDwsbcEvents_DelayedEventEventHandler eventSink)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
				{
					// Runs on the first subscription, or again after the last removal released the
					// connection point.
					Init();
				}
				_DDwsbcEvents_SinkHelper helper = new _DDwsbcEvents_SinkHelper();
				int cookie = 0;
				// Advise hands back the cookie that Unadvise needs later, so it is stored on the
				// helper.
				m_ConnectionPoint.Advise(helper, out cookie);
				helper.m_dwCookie = cookie;
				helper.m_DelayedEventDelegate = eventSink;
				m_aEventSinkHelpers.Add(helper);
			}
		}

		public void add_WndMessage(_DDwsbcEvents_WndMessageEventHandler eventSink)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_DDwsbcEvents_SinkHelper helper = new _DDwsbcEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(helper, out cookie);
				helper.m_dwCookie = cookie;
				helper.m_WndMessageDelegate = eventSink;
				m_aEventSinkHelpers.Add(helper);
			}
		}

		public void add_WndMessageX(_DDwsbcEvents_WndMessageXEventHandler eventSink)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_DDwsbcEvents_SinkHelper helper = new _DDwsbcEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(helper, out cookie);
				helper.m_dwCookie = cookie;
				helper.m_WndMessageXDelegate = eventSink;
				m_aEventSinkHelpers.Add(helper);
			}
		}

		public void Dispose()
		{
			FinalizeEventSinks();
			GC.SuppressFinalize(this);
		}

		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			// Interface ID of the event interface whose connection point is requested from the
			// container.
			Guid eventsIid = new Guid("b5089f42-6edc-101c-b41c-00aa0036005a");
			m_ConnectionPointContainer.FindConnectionPoint(ref eventsIid, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			// A new empty list is made each time, matching the fresh connection point.
			m_aEventSinkHelpers = new ArrayList();
		}

		public void remove_DelayedEvent(_DDwsbcEvents_DelayedEventEventHandler eventSink)
		{
			lock (this)
			{
				// Nothing is subscribed, so there is nothing to unadvise.
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				// Count is read before RemoveAt, so count <= 1 means the list has just emptied:
				// with one helper, count is 1, it is removed, the connection point is released,
				// and the next add runs Init again.
				int count = m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					_DDwsbcEvents_SinkHelper helper = (_DDwsbcEvents_SinkHelper)m_aEventSinkHelpers[index];
					if (helper.m_DelayedEventDelegate != null && helper.m_DelayedEventDelegate.Equals(eventSink))
					{
						// Only the first match is removed, so a handler added twice needs two
						// removals.
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(helper.m_dwCookie);
						if (count <= 1)
						{
							if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}

		public void remove_WndMessage(_DDwsbcEvents_WndMessageEventHandler eventSink)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					_DDwsbcEvents_SinkHelper helper = (_DDwsbcEvents_SinkHelper)m_aEventSinkHelpers[index];
					if (helper.m_WndMessageDelegate != null && helper.m_WndMessageDelegate.Equals(eventSink))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(helper.m_dwCookie);
						if (count <= 1)
						{
							if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}

		public void remove_WndMessageX(_DDwsbcEvents_WndMessageXEventHandler eventSink)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					_DDwsbcEvents_SinkHelper helper = (_DDwsbcEvents_SinkHelper)m_aEventSinkHelpers[index];
					if (helper.m_WndMessageXDelegate != null && helper.m_WndMessageXDelegate.Equals(eventSink))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(helper.m_dwCookie);
						if (count <= 1)
						{
							if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
	}
}
