/*
 * Forwards callbacks from the XStandard editor's event interface to an AxXHTMLEditor wrapper.
 * AxXHTMLEditorEventMulticaster implements XStandard._DXHTMLEditorEvents. Each callback packs its
 * arguments into one of the argument classes here, or into an empty EventArgs when it has none. It
 * then hands that object, with the parent as sender, to the parent's matching RaiseOn method. For
 * callbacks with ref parameters, the argument object carries values both ways: handlers may change
 * its public fields, and the multicaster writes them back to the caller after the Raise call
 * returns.
 */
namespace AxXStandard
{
	/// <summary>
	/// ButtonClicked never reads these fields back after raising, so a handler that changes them
	/// has no effect on the caller.
	/// </summary>
	public class _DXHTMLEditorEvents_ButtonClickedEvent
	{
		public string sButton;
		public string sState;
    
		public _DXHTMLEditorEvents_ButtonClickedEvent(string sButton, string sState) 
		{
			this.sButton = sButton;
			this.sState = sState;
		}        
	}

	/// <summary>
	/// Only sResponse is read back by SOAPCall, so it is the one field a handler can use to answer
	/// the call.
	/// </summary>
	public class _DXHTMLEditorEvents_SOAPCallEvent
	{
		public string sID;
		public string sRequest;
		public string sResponse;
    
		public _DXHTMLEditorEvents_SOAPCallEvent(string sID, string sRequest, string sResponse) 
		{
			this.sID = sID;
			this.sRequest = sRequest;
			this.sResponse = sResponse;
		}        
	}

	/// <summary>
	/// Paste reads both fields back, so a handler can rewrite the pasted data or change whether it
	/// is treated as markup.
	/// </summary>
	public class _DXHTMLEditorEvents_PasteEvent
	{
		public bool bMarkup;
		public string sData;
    
		public _DXHTMLEditorEvents_PasteEvent(bool bMarkup, string sData) 
		{
			this.bMarkup = bMarkup;
			this.sData = sData;
		}        
	}

	/// <summary>
	/// DialogProperties reads back sAttributes, sMetadata and both cancel flags; sQPath and
	/// sElement are input only.
	/// </summary>
	public class _DXHTMLEditorEvents_DialogPropertiesEvent
	{
		public string sQPath;
		public string sElement;
		public string sAttributes;
		public string sMetadata;
		public bool bCancelDialog;
		public bool bCancelOperation;
    
		public _DXHTMLEditorEvents_DialogPropertiesEvent(string sQPath, string sElement, string sAttributes, string sMetadata, bool bCancelDialog, bool bCancelOperation) 
		{
			this.sQPath = sQPath;
			this.sElement = sElement;
			this.sAttributes = sAttributes;
			this.sMetadata = sMetadata;
			this.bCancelDialog = bCancelDialog;
			this.bCancelOperation = bCancelOperation;
		}        
	}

	public class _DXHTMLEditorEvents_ModeChangedEvent
	{
		public string sFrom;
		public string sTo;
    
		public _DXHTMLEditorEvents_ModeChangedEvent(string sFrom, string sTo) 
		{
			this.sFrom = sFrom;
			this.sTo = sTo;
		}        
	}

	public class _DXHTMLEditorEvents_ContextMenuClickedEvent
	{
		public string sID;
    
		public _DXHTMLEditorEvents_ContextMenuClickedEvent(string sID) 
		{
			this.sID = sID;
		}        
	}

	/// <summary>
	/// DialogPropertiesActivated receives every value by value and reads nothing back, so unlike
	/// DialogProperties, handler changes here are discarded.
	/// </summary>
	public class _DXHTMLEditorEvents_DialogPropertiesActivatedEvent
	{
		public string sQPath;
		public string sElement;
		public string sAttributes;
		public string sMetadata;
    
		public _DXHTMLEditorEvents_DialogPropertiesActivatedEvent(string sQPath, string sElement, string sAttributes, string sMetadata) 
		{
			this.sQPath = sQPath;
			this.sElement = sElement;
			this.sAttributes = sAttributes;
			this.sMetadata = sMetadata;
		}        
	}

	/// <summary>
	/// ClassInterfaceType.None stops COM from generating a class interface, so COM clients see this
	/// object only through the _DXHTMLEditorEvents interface it implements.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class AxXHTMLEditorEventMulticaster : XStandard._DXHTMLEditorEvents    {
    
		/// <summary>
		/// Receives every forwarded event and is also passed as the sender; the constructor does
		/// not check it for null, so a null parent fails on the first callback.
		/// </summary>
		private AxXHTMLEditor parent;
    
		public AxXHTMLEditorEventMulticaster(AxXHTMLEditor parent)
		{
			this.parent = parent;
		}
    
		public virtual void ButtonClicked (string sButton, string sState)
		{
			_DXHTMLEditorEvents_ButtonClickedEvent e = new _DXHTMLEditorEvents_ButtonClickedEvent(sButton, sState);
			parent.RaiseOnButtonClicked(parent, e);
		}
    
		public virtual void TagListChanged ()
		{	
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnTagListChanged(parent, e);
		}
    
		public virtual void ContentChanged ()
		{	
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnContentChanged(parent, e);
		}
    
		public virtual void SOAPCall (string sID, string sRequest, ref string sResponse)
		{
			// sResponse goes in with the caller's current value, so if no handler assigns
			// e.sResponse, the caller gets back exactly what it passed.
			_DXHTMLEditorEvents_SOAPCallEvent e = new _DXHTMLEditorEvents_SOAPCallEvent(sID, sRequest, sResponse);
			parent.RaiseOnSOAPCall(parent, e);
			// The copy-back must come after the Raise call; reading e before handlers run would
			// return the caller's own value unchanged.
			sResponse = e.sResponse;
		}
    
		public virtual void Paste (ref bool bMarkup, ref string sData)
		{
			_DXHTMLEditorEvents_PasteEvent e = new _DXHTMLEditorEvents_PasteEvent(bMarkup, sData);
			parent.RaiseOnPaste(parent, e);
			// Example: a caller passes true and "<b>x</b>", and a handler sets e.bMarkup to false
			// and e.sData to "x"; these two lines then hand false and "x" back through the ref
			// parameters.
			bMarkup = e.bMarkup;
			sData = e.sData;
		}
    
		public virtual void FocusSet ()
		{	
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnFocusSet(parent, e);
		}
    
		public virtual void FocusLost ()
		{	
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnFocusLost(parent, e);
		}
    
		public virtual void DialogProperties (string sQPath, string sElement, ref string sAttributes, ref string sMetadata, ref bool bCancelDialog, ref bool bCancelOperation)
		{
			_DXHTMLEditorEvents_DialogPropertiesEvent e = new _DXHTMLEditorEvents_DialogPropertiesEvent(sQPath, sElement, sAttributes, sMetadata, bCancelDialog, bCancelOperation);
			parent.RaiseOnDialogProperties(parent, e);
			// Example: a caller passes bCancelDialog false, and a handler sets e.bCancelDialog to
			// true; after these lines the caller's flag is true, while sQPath and sElement are
			// never written back.
			sAttributes = e.sAttributes;
			sMetadata = e.sMetadata;
			bCancelDialog = e.bCancelDialog;
			bCancelOperation = e.bCancelOperation;
		}
    
		public virtual void ModeChanged (string sFrom, string sTo)
		{
			_DXHTMLEditorEvents_ModeChangedEvent e = new _DXHTMLEditorEvents_ModeChangedEvent(sFrom, sTo);
			// The ModeChanged, ContextMenuClicked and DialogPropertiesActivated callbacks take no
			// ref parameters, so they only notify and copy nothing back.
			parent.RaiseOnModeChanged(parent, e);
		}
    
		public virtual void ContextMenuClicked (string sID)
		{
			_DXHTMLEditorEvents_ContextMenuClickedEvent e = new _DXHTMLEditorEvents_ContextMenuClickedEvent(sID);
			parent.RaiseOnContextMenuClicked(parent, e);
		}
    
		public virtual void ContextMenuActivated ()
		{	
			// A new EventArgs is built for each callback that has no arguments, so handlers never
			// share an argument object across calls.
			System.EventArgs e = new System.EventArgs();
			parent.RaiseOnContextMenuActivated(parent, e);
		}
    
		public virtual void DialogPropertiesActivated (string sQPath, string sElement, string sAttributes, string sMetadata)
		{
			_DXHTMLEditorEvents_DialogPropertiesActivatedEvent e = new _DXHTMLEditorEvents_DialogPropertiesActivatedEvent(sQPath, sElement, sAttributes, sMetadata);
			parent.RaiseOnDialogPropertiesActivated(parent, e);
		}
	}    
    

	/// <summary>
	///    Delegate declaration for the ButtonClickedEvent.
	/// </summary>
	public delegate void _DXHTMLEditorEvents_ButtonClickedEventHandler(object sender, _DXHTMLEditorEvents_ButtonClickedEvent e);

	/// <summary>
	///    Delegate declaration for the SOAPCallEvent.
	/// </summary>
	public delegate void _DXHTMLEditorEvents_SOAPCallEventHandler(object sender, _DXHTMLEditorEvents_SOAPCallEvent e);

	/// <summary>
	///    Delegate declaration for the PasteEvent.
	/// </summary>
	public delegate void _DXHTMLEditorEvents_PasteEventHandler(object sender, _DXHTMLEditorEvents_PasteEvent e);

	/// <summary>
	///    Delegate declaration for the DialogPropertiesEvent.
	/// </summary>
	public delegate void _DXHTMLEditorEvents_DialogPropertiesEventHandler(object sender, _DXHTMLEditorEvents_DialogPropertiesEvent e);

	/// <summary>
	///    Delegate declaration for the ModeChangedEvent.
	/// </summary>
	public delegate void _DXHTMLEditorEvents_ModeChangedEventHandler(object sender, _DXHTMLEditorEvents_ModeChangedEvent e);

	/// <summary>
	///    Delegate declaration for the ContextMenuClickedEvent.
	/// </summary>
	public delegate void _DXHTMLEditorEvents_ContextMenuClickedEventHandler(object sender, _DXHTMLEditorEvents_ContextMenuClickedEvent e);

	/// <summary>
	///    Delegate declaration for the DialogPropertiesActivatedEvent.
	/// </summary>
	public delegate void _DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler(object sender, _DXHTMLEditorEvents_DialogPropertiesActivatedEvent e);

}
