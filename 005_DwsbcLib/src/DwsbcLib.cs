/*
 * Declares the COM interop surface of a licensed, creatable ActiveX control. It has three parts: a
 * dispatch interface of indexed properties and string-reading methods, an event interface for
 * window-message and delayed notifications, and a coclass that joins them. Calls on SubClassClass
 * go through InternalCall externs, so the runtime sends them to the COM object. Events coming from
 * the control reach managed code through _DDwsbcEvents_SinkHelper, which hands each event to its
 * delegate field if one is set.
 */
namespace DwsbcLib {
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using System;

	/// <summary>
	/// TypeLibType 38 is FControl, FLicensed and FCanCreate combined. ClassInterface 0 is None, so
	/// no class interface is generated. ComSourceInterfaces names the event interface as a
	/// double-null-terminated list.
	/// </summary>
	[ComImport]
	[TypeLibType((short)38)]
	[ClassInterface((short)0)]
	[Guid("B5089F40-6EDC-101C-B41C-00AA0036005A")]
	[ComSourceInterfaces("DwsbcLib._DDwsbcEvents\0\0")]
	public class SubClassClass : _DDwsbc, SubClass, _DDwsbcEvents_Event {
		/// <summary>
		/// Each get_/set_ pair shares one DispId because the two are the get and put halves of a
		/// single indexed dispatch property. The short argument selects the element, and OLE_HANDLE
		/// values cross as 32-bit ints.
		/// </summary>
		[DispId(25)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		public virtual extern int get_HwndArray(short index);
		[DispId(25)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		public virtual extern void set_HwndArray(short index, [ComAliasName("StdType.OLE_HANDLE")] int p1);
		[DispId(26)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		public virtual extern int get_RegMessageNum(short index);
		[DispId(26)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		public virtual extern void set_RegMessageNum(short index, int p1);
		/// <summary>
		/// Address and Process are passed as 32-bit ints, and the BSTR result is marshaled into a
		/// managed string.
		/// </summary>
		[DispId(21)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetAnsiString(int Address, int Process);
		[DispId(22)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUnicodeString(int Address, int Process);
		[DispId(23)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		public virtual extern bool StyleChangeOn();
		/// <summary>
		/// TypeLibFunc 0x40 is FHidden, so StyleChangeArray is hidden from object browsers but can
		/// still be called through its DispId.
		/// </summary>
		[DispId(27)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		[TypeLibFunc((short)0x40)]
		public virtual extern int get_StyleChangeArray(short entry);
		[DispId(27)]
		[TypeLibFunc((short)0x40)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		public virtual extern void set_StyleChangeArray(short entry, int p1);
		/// <summary>
		/// -552 is the standard DISPID_ABOUTBOX.
		/// </summary>
		[DispId(-552)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		public virtual extern void AboutBox();
		/// <summary>
		/// These three events match the three methods of _DDwsbcEvents, and each one uses the
		/// matching delegate type declared below.
		/// </summary>
		public virtual extern event _DDwsbcEvents_DelayedEventEventHandler DelayedEvent;
		public virtual extern event _DDwsbcEvents_WndMessageXEventHandler WndMessageX;
		public virtual extern event _DDwsbcEvents_WndMessageEventHandler WndMessage;
	}

	/// <summary>
	/// InterfaceType 2 is InterfaceIsIDispatch, so every call is made through IDispatch by DispId.
	/// The DispIds here must match the control's type library.
	/// </summary>
	[TypeLibType((short)16)]
	[Guid("B5089F41-6EDC-101C-B41C-00AA0036005A")]
	[InterfaceType((short)2)]
	[ComImport]
	public interface _DDwsbc {
		[DispId(25)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		int get_HwndArray(short index);
		[DispId(25)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void set_HwndArray(short index, [ComAliasName("StdType.OLE_HANDLE")] int p1);
		[DispId(26)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		int get_RegMessageNum(short index);
		[DispId(26)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void set_RegMessageNum(short index, int p1);
		[DispId(21)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		string GetAnsiString(int Address, int Process);
		[DispId(22)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		string GetUnicodeString(int Address, int Process);
		[DispId(23)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		bool StyleChangeOn();
		[DispId(27)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		[TypeLibFunc((short)0x40)]
		int get_StyleChangeArray(short entry);
		[DispId(27)]
		[TypeLibFunc((short)0x40)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void set_StyleChangeArray(short entry, int p1);
		[DispId(-552)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void AboutBox();
	}

	[Guid("B5089F42-6EDC-101C-B41C-00AA0036005A")]
	[InterfaceType((short)2)]
	[ComImport]
	public interface _DDwsbcEvents {
		/// <summary>
		/// The control picks which event it is firing by DispId, from 1 to 3.
		/// </summary>
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void DelayedEvent(ref int lvalue);
		/// <summary>
		/// Every argument is passed by reference. Values a handler writes, such as retval or nodef,
		/// are sent back to the control when the call returns.
		/// </summary>
		[DispId(2)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void WndMessageX([ComAliasName("StdType.OLE_HANDLE")] ref int wnd, [ComAliasName("StdType.OLE_HANDLE")] ref int msg, [ComAliasName("StdType.OLE_HANDLE")] ref int wp, ref int lp, ref int retval, ref short nodef, [ComAliasName("StdType.OLE_HANDLE")] ref int Process);
		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void WndMessage([ComAliasName("StdType.OLE_HANDLE")] ref int hwnd, [ComAliasName("StdType.OLE_HANDLE")] ref int msg, [ComAliasName("StdType.OLE_HANDLE")] ref int wp, ref int lp, ref int retval, ref short nodef);
	}
	/// <summary>
	/// TypeLibType 16 marks this enum hidden, and its values are the same as those of
	/// TypeConstants.
	/// </summary>
	[TypeLibType(((short)16))]
	public enum enumType {
		_sbcPreDefault = 0,
		_sbcPostDefault = 1,
		_sbcPosted = 2,
	}
	[ComVisible(false)]
	public delegate void _DDwsbcEvents_DelayedEventEventHandler(ref int lvalue);
	[ComVisible(false)]
	public delegate void _DDwsbcEvents_WndMessageEventHandler([ComAliasName("StdType.OLE_HANDLE")] ref int hwnd, [ComAliasName("StdType.OLE_HANDLE")] ref int msg, [ComAliasName("StdType.OLE_HANDLE")] ref int wp, ref int lp, ref int retval, ref short nodef);
	[ComVisible(false)]
	public delegate void _DDwsbcEvents_WndMessageXEventHandler([ComAliasName("StdType.OLE_HANDLE")] ref int wnd, [ComAliasName("StdType.OLE_HANDLE")] ref int msg, [ComAliasName("StdType.OLE_HANDLE")] ref int wp, ref int lp, ref int retval, ref short nodef, [ComAliasName("StdType.OLE_HANDLE")] ref int Process);
public enum TypeConstants {
	sbcPreDefault = 0,
	sbcPostDefault = 1,
	sbcPosted = 2,
}

	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _DDwsbcEvents_SinkHelper : _DDwsbcEvents {
		/// <summary>
		/// At most one delegate per event is kept here, and a null field means that event is
		/// ignored.
		/// </summary>
		public _DDwsbcEvents_DelayedEventEventHandler m_DelayedEventDelegate;
		public _DDwsbcEvents_WndMessageXEventHandler m_WndMessageXDelegate;
		public _DDwsbcEvents_WndMessageEventHandler m_WndMessageDelegate;
		/// <summary>
		/// Holds the connection cookie for this sink, and it starts at 0.
		/// </summary>
		public int m_dwCookie;
		/// <summary>
		/// Being internal, only code in this assembly can create a sink, and a new sink has no
		/// handlers.
		/// </summary>
		internal _DDwsbcEvents_SinkHelper() {
			this.m_dwCookie = 0;
			this.m_DelayedEventDelegate = null;
			this.m_WndMessageXDelegate = null;
			this.m_WndMessageDelegate = null;
		}
		/// <summary>
		/// If m_DelayedEventDelegate is null this is a no-op and lvalue returns unchanged.
		/// Otherwise the handler's change to lvalue is passed back through ref.
		/// </summary>
		public void DelayedEvent(ref int lvalue) {
			if (m_DelayedEventDelegate != null) {
				m_DelayedEventDelegate(ref lvalue);
			}
		}
		/// <summary>
		/// Works the same way as WndMessage but also passes the process value, and all seven refs
		/// are passed straight through to the handler.
		/// </summary>
		public void WndMessageX(ref int wnd, ref int msg, ref int wp, ref int lp, ref int retval, ref short nodef, ref int process) {
			if (m_WndMessageXDelegate != null) {
				m_WndMessageXDelegate(ref wnd, ref msg, ref wp, ref lp, ref retval, ref nodef, ref process);
			}
		}
		/// <summary>
		/// With no delegate set, retval and nodef go back to the control exactly as it sent them.
		/// </summary>
		public void WndMessage(ref int hwnd, ref int msg, ref int wp, ref int lp, ref int retval, ref short nodef) {
			if (m_WndMessageDelegate != null) {
				m_WndMessageDelegate(ref hwnd, ref msg, ref wp, ref lp, ref retval, ref nodef);
			}
		}
	}
}
