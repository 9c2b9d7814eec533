namespace DwsbcLib {
	using System.Runtime.InteropServices;

	/// <summary>
	/// The coclass interface: it carries the default interface's GUID, and CoClass lets
	/// `new SubClass()` create a SubClassClass.
	/// </summary>
	[ComImport]
	[Guid("B5089F41-6EDC-101C-B41C-00AA0036005A")]
	[CoClass(typeof(SubClassClass))]
	public interface SubClass : _DDwsbc, _DDwsbcEvents_Event {
	}

	/// <summary>
	/// The .NET events of the source interface _DDwsbcEvents. The runtime makes one
	/// _DDwsbcEvents_EventProvider per object and hands every add and remove to it.
	/// </summary>
	[ComEventInterface(typeof(_DDwsbcEvents), typeof(_DDwsbcEvents_EventProvider))]
	[TypeLibType((short)16)]
	[ComVisible(false)]
	public interface _DDwsbcEvents_Event {
		event _DDwsbcEvents_DelayedEventEventHandler DelayedEvent;
		event _DDwsbcEvents_WndMessageXEventHandler WndMessageX;
		event _DDwsbcEvents_WndMessageEventHandler WndMessage;
	}
}
