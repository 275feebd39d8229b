/*
 * COM interop declarations for an XHTML editor control. XHTMLEditor merges the method interface
 * _DXHTMLEditor with the event interface, and its CoClass attribute lets C# code write new
 * XHTMLEditor() to create an XHTMLEditorClass. _DXHTMLEditorEvents_Event exposes the control's
 * twelve events as .NET events. It is hidden in type libraries and not visible to COM, so only
 * managed code uses it.
 */
namespace XStandard
{
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// XHTMLEditor: the control's coclass interface, its methods (_DXHTMLEditor) and its events
	/// (_DXHTMLEditorEvents_Event) together.
	/// </summary>
	[ComImport]
	[Guid("0EED7204-1661-11D7-84A3-00606744831D")]
	[CoClass(typeof(XHTMLEditorClass))]
	public interface XHTMLEditor : _DXHTMLEditor, _DXHTMLEditorEvents_Event
	{
	}

	/// <summary>
	/// _DXHTMLEditorEvents_Event: the control's events (_DXHTMLEditorEvents) as .NET events.
	/// </summary>
	[ComVisible(false)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface _DXHTMLEditorEvents_Event
	{
		/// <summary>
		/// Each event takes a handler delegate type named after it, and subscribing hooks the
		/// control's matching COM event.
		/// </summary>
		event _DXHTMLEditorEvents_ButtonClickedEventHandler ButtonClicked;
		event _DXHTMLEditorEvents_TagListChangedEventHandler TagListChanged;
		event _DXHTMLEditorEvents_ContentChangedEventHandler ContentChanged;
		event _DXHTMLEditorEvents_SOAPCallEventHandler SOAPCall;
		event _DXHTMLEditorEvents_PasteEventHandler Paste;
		event _DXHTMLEditorEvents_FocusSetEventHandler FocusSet;
		event _DXHTMLEditorEvents_FocusLostEventHandler FocusLost;
		event _DXHTMLEditorEvents_DialogPropertiesEventHandler DialogProperties;
		event _DXHTMLEditorEvents_ModeChangedEventHandler ModeChanged;
		event _DXHTMLEditorEvents_ContextMenuClickedEventHandler ContextMenuClicked;
		event _DXHTMLEditorEvents_ContextMenuActivatedEventHandler ContextMenuActivated;
		event _DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler DialogPropertiesActivated;
	}

	public partial class XHTMLEditorClass
	{
		/// <summary>
		/// These are the same twelve events, with the same handler types and in the same order as
		/// _DXHTMLEditorEvents_Event. They are declared extern, so their add and remove accessors
		/// have no C# body.
		/// </summary>
		public virtual extern event _DXHTMLEditorEvents_ButtonClickedEventHandler ButtonClicked;
		public virtual extern event _DXHTMLEditorEvents_TagListChangedEventHandler TagListChanged;
		public virtual extern event _DXHTMLEditorEvents_ContentChangedEventHandler ContentChanged;
		public virtual extern event _DXHTMLEditorEvents_SOAPCallEventHandler SOAPCall;
		public virtual extern event _DXHTMLEditorEvents_PasteEventHandler Paste;
		public virtual extern event _DXHTMLEditorEvents_FocusSetEventHandler FocusSet;
		public virtual extern event _DXHTMLEditorEvents_FocusLostEventHandler FocusLost;
		public virtual extern event _DXHTMLEditorEvents_DialogPropertiesEventHandler DialogProperties;
		public virtual extern event _DXHTMLEditorEvents_ModeChangedEventHandler ModeChanged;
		public virtual extern event _DXHTMLEditorEvents_ContextMenuClickedEventHandler ContextMenuClicked;
		public virtual extern event _DXHTMLEditorEvents_ContextMenuActivatedEventHandler ContextMenuActivated;
		public virtual extern event _DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler DialogPropertiesActivated;
	}
}
