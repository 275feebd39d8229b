/*
 * Declares managed COM interop bindings for a native editor control: a creatable coclass, its
 * hidden dispatch interface, its event source interface and one delegate per event. Each method is
 * extern with InternalCall, so it has no managed body and the runtime forwards the call to the COM
 * object, which matches members by DispId. Every string parameter and string return is marshaled
 * as a BSTR. The coclass names the event interface as its COM source, and the delegates supply the
 * signatures for handlers of those events. The Guid values and DispIds have to stay identical to
 * what the control registers, or object creation and call dispatch break.
 */
namespace XStandard
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// XHTMLEditorClass
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("0EED7206-1661-11D7-84A3-00606744831D")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
	[ComSourceInterfaces("XStandard._DXHTMLEditorEvents\0\0")]
	[ComImport]
	public partial class XHTMLEditorClass : _DXHTMLEditor, XHTMLEditor, _DXHTMLEditorEvents_Event
	{
		// Methods
		[DispId(120)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void CallToolbarButton([In, MarshalAs(UnmanagedType.BStr)] string sID);
		/// <summary>
		/// Negative DispIds are reserved by OLE Automation for standard members, which is why this
		/// one sits outside the 120 to 140 range used by the control's own methods in this class.
		/// </summary>
		[DispId(-552)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void AboutBox();
		[DispId(121)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ApplyStyleID([In, MarshalAs(UnmanagedType.BStr)] string sID);
		/// <summary>
		/// Takes its style as one BSTR string, unlike ApplyStyleID, which takes an identifier; both
		/// go to the control unchanged.
		/// </summary>
		[DispId(122)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ApplyStyleXML([In, MarshalAs(UnmanagedType.BStr)] string sStyle);
		/// <summary>
		/// The bool has no MarshalAs, so interop applies its default COM mapping for bool, while
		/// the string is pinned to BSTR explicitly. The order of the attributes on a member has no
		/// effect.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(140)]
		public virtual extern void SetPaste([In] bool bMarkup, [In, MarshalAs(UnmanagedType.BStr)] string sData);
		[DispId(137)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern bool SelectQPath([In, MarshalAs(UnmanagedType.BStr)] string sQPath);
		/// <summary>
		/// The return attribute makes the marshaler turn the BSTR the control returns into a
		/// managed string and free the native copy, so callers never handle BSTR memory.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(126)]
		public virtual extern string Fix([MarshalAs(UnmanagedType.BStr), In] string sMarkup);
		[DispId(124)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void InsertText([In, MarshalAs(UnmanagedType.BStr)] string sValue);
		[DispId(123)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void InsertXML([In, MarshalAs(UnmanagedType.BStr)] string sValue);
		/// <summary>
		/// Takes no input; its string result is marshaled back the same way as Fix.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(125)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string CurrentStyles();
		[DispId(129)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ClearContextMenu();
		/// <summary>
		/// All three arguments are BSTR strings passed straight through. Interop adds no check for
		/// null or duplicate values.
		/// </summary>
		[DispId(130)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void AddToContextMenu([In, MarshalAs(UnmanagedType.BStr)] string sID, [MarshalAs(UnmanagedType.BStr), In] string sName, [MarshalAs(UnmanagedType.BStr), In] string sGroup);
		[DispId(131)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ClearCache();
		/// <summary>
		/// Its three parameters have the same names and types as the by-ref sAttributes,
		/// bCancelDialog and bCancelOperation of the DialogProperties event.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(132)]
		public virtual extern void SetDialogProperties([MarshalAs(UnmanagedType.BStr), In] string sAttributes, [In] bool bCancelDialog, [In] bool bCancelOperation);
		/// <summary>
		/// Optional parameter defaults are compiled into each call site. GetText() sends (0, -1),
		/// and GetText(5) sends (5, -1). The interface declares the same defaults, and if the two
		/// ever differed, the values sent would depend on whether the caller holds the class or the
		/// interface type.
		/// </summary>
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(133)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern string GetText([In] int lStartPosition = 0, [In] int lEndPosition = -1);
		/// <summary>
		/// Returns a plain int. The start and end getters yield two ints of the same shape that
		/// SetSelection and GetText take.
		/// </summary>
		[DispId(134)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern int GetSelectionStartPosition();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(135)]
		public virtual extern int GetSelectionEndPosition();
		/// <summary>
		/// Returns a bool; the code gives no other way to tell whether the selection was applied.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(136)]
		public virtual extern bool SetSelection([In] int lStartPosition, [In] int lEndPosition);
		/// <summary>
		/// Uses the same sQPath string that SelectQPath, CallProperties, SetAttribute and
		/// RemoveAttribute take; each passes the path through unchanged.
		/// </summary>
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(138)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern string GetAttributes([In, MarshalAs(UnmanagedType.BStr)] string sQPath);
		[DispId(139)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void CallProperties([In, MarshalAs(UnmanagedType.BStr)] string sQPath);
		/// <summary>
		/// Takes a path, an attribute name and a value, all as BSTRs. RemoveAttribute takes the
		/// same first two parameters without the value.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(127)]
		public virtual extern void SetAttribute([MarshalAs(UnmanagedType.BStr), In] string sQPath, [MarshalAs(UnmanagedType.BStr), In] string sName, [MarshalAs(UnmanagedType.BStr), In] string sValue);
		[DispId(128)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void RemoveAttribute([In, MarshalAs(UnmanagedType.BStr)] string sQPath, [MarshalAs(UnmanagedType.BStr), In] string sName);
	}

	/// <summary>
	/// _DXHTMLEditor
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
	[Guid("0EED7204-1661-11D7-84A3-00606744831D")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[ComImport]
	public interface _DXHTMLEditor
	{
		/// <summary>
		/// Because the interface is IDispatch-based, calls are late-bound through Invoke by DispId
		/// rather than by slot. That is why member order here can differ from the coclass, where
		/// GetText comes before the selection methods.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(120)]
		void CallToolbarButton([In, MarshalAs(UnmanagedType.BStr)] string sID);
		[DispId(-552)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void AboutBox();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(121)]
		void ApplyStyleID([In, MarshalAs(UnmanagedType.BStr)] string sID);
		[DispId(122)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ApplyStyleXML([In, MarshalAs(UnmanagedType.BStr)] string sStyle);
		[DispId(140)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetPaste([In] bool bMarkup, [In, MarshalAs(UnmanagedType.BStr)] string sData);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(137)]
		bool SelectQPath([In, MarshalAs(UnmanagedType.BStr)] string sQPath);
		/// <summary>
		/// Same DispId and marshaling as Fix on the coclass; the two declarations need to stay in
		/// step.
		/// </summary>
		[DispId(126)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		string Fix([MarshalAs(UnmanagedType.BStr), In] string sMarkup);
		[DispId(124)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void InsertText([In, MarshalAs(UnmanagedType.BStr)] string sValue);
		[DispId(123)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void InsertXML([In, MarshalAs(UnmanagedType.BStr)] string sValue);
		[DispId(125)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string CurrentStyles();
		[DispId(129)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ClearContextMenu();
		[DispId(130)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void AddToContextMenu([In, MarshalAs(UnmanagedType.BStr)] string sID, [MarshalAs(UnmanagedType.BStr), In] string sName, [MarshalAs(UnmanagedType.BStr), In] string sGroup);
		[DispId(131)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ClearCache();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(132)]
		void SetDialogProperties([MarshalAs(UnmanagedType.BStr), In] string sAttributes, [In] bool bCancelDialog, [In] bool bCancelOperation);
		[DispId(134)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		int GetSelectionStartPosition();
		[DispId(135)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		int GetSelectionEndPosition();
		[DispId(136)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		bool SetSelection([In] int lStartPosition, [In] int lEndPosition);
		/// <summary>
		/// Repeats the coclass defaults of 0 and -1, so callers typed to this interface send the
		/// same values when they omit arguments.
		/// </summary>
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(133)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		string GetText([In] int lStartPosition = 0, [In] int lEndPosition = -1);
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(138)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		string GetAttributes([In, MarshalAs(UnmanagedType.BStr)] string sQPath);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(139)]
		void CallProperties([In, MarshalAs(UnmanagedType.BStr)] string sQPath);
		/// <summary>
		/// The placement of In and MarshalAs inside each bracket differs between declarations, but
		/// it does not change the marshaling.
		/// </summary>
		[DispId(127)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetAttribute([MarshalAs(UnmanagedType.BStr), In] string sQPath, [In, MarshalAs(UnmanagedType.BStr)] string sName, [MarshalAs(UnmanagedType.BStr), In] string sValue);
		[DispId(128)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void RemoveAttribute([MarshalAs(UnmanagedType.BStr), In] string sQPath, [MarshalAs(UnmanagedType.BStr), In] string sName);
	}

	/// <summary>
	/// _DXHTMLEditorEvents
	/// </summary>
	[Guid("0EED7205-1661-11D7-84A3-00606744831D")]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface _DXHTMLEditorEvents
	{
		/// <summary>
		/// Both parameters are by ref with In and Out, so a handler can change the markup flag and
		/// the data, and the new values are copied back to whoever raised the event.
		/// </summary>
		[DispId(5)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Paste(ref bool bMarkup, [MarshalAs(UnmanagedType.BStr), In, Out] ref string sData);
		/// <summary>
		/// Both arguments arrive as read-only strings, so a handler cannot send anything back
		/// through this event.
		/// </summary>
		[DispId(1)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ButtonClicked([In, MarshalAs(UnmanagedType.BStr)] string sButton, [In, MarshalAs(UnmanagedType.BStr)] string sState);
		/// <summary>
		/// Carries no arguments; a handler that needs the content has to query the control, for
		/// example through GetText.
		/// </summary>
		[DispId(3)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ContentChanged();
		[DispId(9)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ModeChanged([In, MarshalAs(UnmanagedType.BStr)] string sFrom, [In, MarshalAs(UnmanagedType.BStr)] string sTo);
		/// <summary>
		/// sResponse is an in/out BSTR, so a handler can return a reply string to the raiser, while
		/// sID and sRequest are input only.
		/// </summary>
		[DispId(4)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SOAPCall([In, MarshalAs(UnmanagedType.BStr)] string sID, [In, MarshalAs(UnmanagedType.BStr)] string sRequest, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sResponse);
		[DispId(2)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void TagListChanged();
		[DispId(6)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void FocusSet();
		[DispId(7)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void FocusLost();
		/// <summary>
		/// Takes the same first four values as DialogProperties, but all by value, so a handler can
		/// read them but cannot change them or cancel anything.
		/// </summary>
		[DispId(12)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DialogPropertiesActivated([In, MarshalAs(UnmanagedType.BStr)] string sQPath, [In, MarshalAs(UnmanagedType.BStr)] string sElement, [MarshalAs(UnmanagedType.BStr), In] string sAttributes, [MarshalAs(UnmanagedType.BStr), In] string sMetadata);
		[DispId(10)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ContextMenuClicked([In, MarshalAs(UnmanagedType.BStr)] string sID);
		/// <summary>
		/// The attribute and metadata strings and both cancel flags are by ref, so a handler can
		/// rewrite them or set the flags before control returns to the raiser.
		/// </summary>
		[DispId(8)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DialogProperties([MarshalAs(UnmanagedType.BStr), In] string sQPath, [In, MarshalAs(UnmanagedType.BStr)] string sElement, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sAttributes, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sMetadata, ref bool bCancelDialog, ref bool bCancelOperation);
		/// <summary>
		/// Has no parameters, unlike ContextMenuClicked, which passes the ID of the chosen item.
		/// </summary>
		[DispId(11)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ContextMenuActivated();
	}

	/// <summary>
	/// The delegates are marked not visible to COM. They exist only as managed handler types, and
	/// each one mirrors the parameters of one method of _DXHTMLEditorEvents.
	/// </summary>
	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_ButtonClickedEventHandler([MarshalAs(UnmanagedType.BStr), In] string sButton, [MarshalAs(UnmanagedType.BStr), In] string sState);
	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_ContentChangedEventHandler();

	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_ContextMenuActivatedEventHandler();

	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_ContextMenuClickedEventHandler([MarshalAs(UnmanagedType.BStr), In] string sID);

	/// <summary>
	/// All four strings are input only, matching the event method's by-value parameters.
	/// </summary>
	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string sQPath, [MarshalAs(UnmanagedType.BStr), In] string sElement, [MarshalAs(UnmanagedType.BStr), In] string sAttributes, [In, MarshalAs(UnmanagedType.BStr)] string sMetadata);
	/// <summary>
	/// Keeps the four ref parameters of the event method, so changes a handler makes reach the
	/// event's caller.
	/// </summary>
	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_DialogPropertiesEventHandler([In, MarshalAs(UnmanagedType.BStr)] string sQPath, [MarshalAs(UnmanagedType.BStr), In] string sElement, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sAttributes, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sMetadata, ref bool bCancelDialog, ref bool bCancelOperation);

	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_FocusLostEventHandler();

	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_FocusSetEventHandler();

	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_ModeChangedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string sFrom, [In, MarshalAs(UnmanagedType.BStr)] string sTo);
	/// <summary>
	/// Both parameters are by ref, matching the Paste event method, so a handler can replace the
	/// pasted data or flip the flag.
	/// </summary>
	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_PasteEventHandler(ref bool bMarkup, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sData);
	/// <summary>
	/// sResponse is by ref, so a handler can hand a reply string back.
	/// </summary>
	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_SOAPCallEventHandler([In, MarshalAs(UnmanagedType.BStr)] string sID, [In, MarshalAs(UnmanagedType.BStr)] string sRequest, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sResponse);
	/// <summary>
	/// Has no parameters, matching the TagListChanged event method.
	/// </summary>
	[ComVisible(false)]
	public delegate void _DXHTMLEditorEvents_TagListChangedEventHandler();
}
