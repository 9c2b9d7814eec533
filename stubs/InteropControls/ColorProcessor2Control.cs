// Stands in for the ColorProcessor2 ActiveX control: it offers the connection point of its
// source interface _DColorProcessor2Events (A95499C2-D686-11D0-B5D2-00A0248C43EC). The control's
// events are known nowhere in the repository, so it raises none.
using System;
using System.Runtime.InteropServices.ComTypes;
using ColorProcessor2Lib;

namespace InteropControls
{
    public class ColorProcessor2Control : IConnectionPointContainer
    {
        public readonly ConnectionPoint Events;

        public ColorProcessor2Control()
        {
            Events = new ConnectionPoint(this, typeof(_DColorProcessor2Events));
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            ppCP = Events.For(riid);
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }
    }
}
