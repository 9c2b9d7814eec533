// The control's event names and signatures are in no file of this repository, so the source
// interface below declares none: it holds what the event provider needs and no more.
namespace ColorProcessor2Lib
{
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("A95499C2-D686-11D0-B5D2-00A0248C43EC")]
    [System.Runtime.InteropServices.InterfaceType((short)2)]
    public interface _DColorProcessor2Events
    {
    }

    [System.Runtime.InteropServices.ComEventInterface(typeof(_DColorProcessor2Events), typeof(_DColorProcessor2Events_EventProvider))]
    [System.Runtime.InteropServices.ComVisible(false)]
    public interface _DColorProcessor2Events_Event
    {
    }

    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _DColorProcessor2Events_SinkHelper
        : _DColorProcessor2Events
    {
        public int m_dwCookie;
    }

    internal sealed partial class _DColorProcessor2Events_EventProvider
    {
        // An ordinary method, not a destructor: Dispose calls it by this name.
        public void Finalize
            ()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    return;
                }
                for (int i = 0; i < m_aEventSinkHelpers.Count; i++)
                {
                    m_ConnectionPoint.Unadvise(
                        ((_DColorProcessor2Events_SinkHelper)(m_aEventSinkHelpers[i])).m_dwCookie);
                }
                // Only a COM object has a reference to release; a managed connection point has none.
                if (System.Runtime.InteropServices.Marshal.IsComObject(m_ConnectionPoint))
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                }
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
    }
}
