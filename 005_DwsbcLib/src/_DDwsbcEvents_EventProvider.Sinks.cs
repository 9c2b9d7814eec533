namespace DwsbcLib
{
	using System.Runtime.InteropServices;

	internal sealed partial class _DDwsbcEvents_EventProvider
	{
		// C# lets no method named add_X or remove_X implement an interface event, so each event
		// hands its accessors on to them.
		event _DDwsbcEvents_DelayedEventEventHandler _DDwsbcEvents_Event.DelayedEvent
		{
			add { add_DelayedEvent(value); }
			remove { remove_DelayedEvent(value); }
		}

		event _DDwsbcEvents_WndMessageXEventHandler _DDwsbcEvents_Event.WndMessageX
		{
			add { add_WndMessageX(value); }
			remove { remove_WndMessageX(value); }
		}

		event _DDwsbcEvents_WndMessageEventHandler _DDwsbcEvents_Event.WndMessage
		{
			add { add_WndMessage(value); }
			remove { remove_WndMessage(value); }
		}

		~_DDwsbcEvents_EventProvider()
		{
			FinalizeEventSinks();
		}

		private void FinalizeEventSinks()
		{
			lock (this)
			{
				// Nothing was ever added, or the last remove already let go of the connection point.
				if (m_ConnectionPoint == null)
				{
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				for (int index = 0; index < count; index++)
				{
					_DDwsbcEvents_SinkHelper helper = (_DDwsbcEvents_SinkHelper)m_aEventSinkHelpers[index];
					m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				}
				// Only a COM object has a reference to release; a managed connection point has none.
				if (Marshal.IsComObject(m_ConnectionPoint))
				{
					Marshal.ReleaseComObject(m_ConnectionPoint);
				}
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
			}
		}
	}
}
