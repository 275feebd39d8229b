/*
 * Bridges COM connection-point events from an editor object to .NET delegates. The event provider
 * wraps the source object's IConnectionPointContainer. The first handler added for any event looks
 * up one connection point, and every added handler gets its own sink helper, which is advised on
 * that point and receives a cookie. When the source fires an event, it calls the matching method
 * on each advised helper. A helper built by an add method holds a single delegate, so it forwards
 * only that event. Removing a handler unadvises its helper, and removing the last helper releases
 * the connection point so the next add starts over.
 */
namespace XStandard {
    using System;
    using System.Runtime.InteropServices.ComTypes;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Collections;
    using System.Security;
    using System.Threading;
    
    
    // The following delegate is used to support the ButtonClicked event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_ButtonClickedDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_ButtonClickedEventHandler(String ID, String Control);
    
    // The following delegate is used to support the TagListChanged event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_TagListChangedDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_TagListChangedEventHandler();
    
    // The following delegate is used to support the ContentChanged event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_ContentChangedDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_ContentChangedEventHandler();
    
    // The following delegate is used to support the SOAPCall event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_SOAPCallDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_SOAPCallEventHandler(String Application, String Action, ref String Response);
    
    // The following delegate is used to support the Paste event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_PasteDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_PasteEventHandler(ref bool Cancel, ref String HTML);
    
    // The following delegate is used to support the FocusSet event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_FocusSetDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_FocusSetEventHandler();
    
    // The following delegate is used to support the FocusLost event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_FocusLostDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_FocusLostEventHandler();
    
    // The following delegate is used to support the DialogProperties event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_DialogPropertiesDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_DialogPropertiesEventHandler(String Property, String Resource, ref String Name, ref String Value, 
                ref bool Cancel, ref bool Remove);
    
    // The following delegate is used to support the ModeChanged event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_ModeChangedDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_ModeChangedEventHandler(String From, String To);
    
    // The following delegate is used to support the ContextMenuClicked event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_ContextMenuClickedDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_ContextMenuClickedEventHandler(String ID);
    
    // The following delegate is used to support the ContextMenuActivated event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_ContextMenuActivatedDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_ContextMenuActivatedEventHandler();
    
    // The following delegate is used to support the DialogPropertiesActivated event of the interface
    // _DXHTMLEditorEvents. The class containing the interface to be marshalled as the source
    // of the event must define a field named m_DialogPropertiesActivatedDelegate and an event function with
    // the same name and type signature as this.
    [ComVisible(false)]
    public delegate void _DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler(String ID, String Property, String Resource, String Name);
    
    
    // This wrapper object implements the _DXHTMLEditorEvents source interface and forwards each event to
    // a registered event delegate.
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DXHTMLEditorEvents_SinkHelper : _DXHTMLEditorEvents {
        /// <summary>
        /// Cookie that Advise hands back for this helper. The remove methods pass it to Unadvise so
        /// exactly this helper is detached. It stays 0 until an add method stores the real value.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Each delegate field stays null until the matching add method assigns it. An add method
        /// sets just one field per helper, so each helper answers a single event. The remove
        /// methods null the field again before unadvising.
        /// </summary>
        public _DXHTMLEditorEvents_ButtonClickedEventHandler m_ButtonClickedDelegate = null;
        public _DXHTMLEditorEvents_TagListChangedEventHandler m_TagListChangedDelegate = null;
        public _DXHTMLEditorEvents_ContentChangedEventHandler m_ContentChangedDelegate = null;
        /// <summary>
        /// Holds a SOAPCall handler, which can write a reply into the by-ref Response argument.
        /// </summary>
        public _DXHTMLEditorEvents_SOAPCallEventHandler m_SOAPCallDelegate = null;
        /// <summary>
        /// Holds a Paste handler, which can veto or rewrite the pasted HTML through its by-ref
        /// arguments.
        /// </summary>
        public _DXHTMLEditorEvents_PasteEventHandler m_PasteDelegate = null;
        public _DXHTMLEditorEvents_FocusSetEventHandler m_FocusSetDelegate = null;
        public _DXHTMLEditorEvents_FocusLostEventHandler m_FocusLostDelegate = null;
        public _DXHTMLEditorEvents_DialogPropertiesEventHandler m_DialogPropertiesDelegate = null;
        public _DXHTMLEditorEvents_ModeChangedEventHandler m_ModeChangedDelegate = null;
        public _DXHTMLEditorEvents_ContextMenuClickedEventHandler m_ContextMenuClickedDelegate = null;
        public _DXHTMLEditorEvents_ContextMenuActivatedEventHandler m_ContextMenuActivatedDelegate = null;
        public _DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler m_DialogPropertiesActivatedDelegate = null;
        
        /// <summary>
        /// Every advised helper receives every event, so the null check is what filters. With
        /// helpers for ButtonClicked, FocusSet and FocusSet, one ButtonClicked call reaches all
        /// three, and only the first invokes a handler. The other two return at once. ID and
        /// Control pass through unchanged.
        /// </summary>
        public void ButtonClicked(String ID, String Control) {
            if (m_ButtonClickedDelegate != null)
                m_ButtonClickedDelegate(ID, Control);
        }
        
        /// <summary>
        /// Takes no arguments. It runs the handler only on the helper whose TagListChanged field
        /// was set, and the call is silently dropped on all others.
        /// </summary>
        public void TagListChanged() {
            if (m_TagListChangedDelegate != null)
                m_TagListChangedDelegate();
        }
        
        /// <summary>
        /// Forwards ContentChanged when this helper holds that handler. It does nothing otherwise,
        /// including after a remove has nulled the field.
        /// </summary>
        public void ContentChanged() {
            if (m_ContentChangedDelegate != null)
                m_ContentChangedDelegate();
        }
        
        /// <summary>
        /// Response is passed by reference, so whatever the handler assigns is what the caller of
        /// this method sees afterwards. When no delegate is set, Response comes back exactly as it
        /// was given.
        /// </summary>
        public void SOAPCall(String Application, String Action, ref String Response) {
            if (m_SOAPCallDelegate != null)
                m_SOAPCallDelegate(Application, Action, ref Response);
        }
        
        /// <summary>
        /// Both arguments go to the handler by reference. If the handler sets Cancel to true or
        /// replaces HTML, for example "&lt;b&gt;x&lt;/b&gt;" with "x", those values are what the
        /// caller reads back. With no handler, both are left untouched.
        /// </summary>
        public void Paste(ref bool Cancel, ref String HTML) {
            if (m_PasteDelegate != null)
                m_PasteDelegate(ref Cancel, ref HTML);
        }
        
        /// <summary>
        /// Forwards FocusSet with no arguments, and only from the helper that holds that handler.
        /// </summary>
        public void FocusSet() {
            if (m_FocusSetDelegate != null)
                m_FocusSetDelegate();
        }
        
        /// <summary>
        /// Forwards FocusLost with no arguments, and only when this helper's FocusLost field is
        /// set.
        /// </summary>
        public void FocusLost() {
            if (m_FocusLostDelegate != null)
                m_FocusLostDelegate();
        }
        
        /// <summary>
        /// Property and Resource go in by value. Name, Value, Cancel and Remove go by reference, so
        /// the handler's changes to any of those four flow back to the caller. With no handler, all
        /// six are left as given.
        /// </summary>
        public void DialogProperties(String Property, String Resource, ref String Name, ref String Value, ref bool Cancel, ref bool Remove) {
            if (m_DialogPropertiesDelegate != null)
                m_DialogPropertiesDelegate(Property, Resource, ref Name, ref Value, ref Cancel, ref Remove);
        }
        
        /// <summary>
        /// Passes the From and To strings through unchanged when a ModeChanged handler is set on
        /// this helper.
        /// </summary>
        public void ModeChanged(String From, String To) {
            if (m_ModeChangedDelegate != null)
                m_ModeChangedDelegate(From, To);
        }
        
        /// <summary>
        /// Forwards the clicked item's ID when this helper holds a ContextMenuClicked handler.
        /// </summary>
        public void ContextMenuClicked(String ID) {
            if (m_ContextMenuClickedDelegate != null)
                m_ContextMenuClickedDelegate(ID);
        }
        
        /// <summary>
        /// Forwards ContextMenuActivated with no arguments when this helper holds that handler.
        /// </summary>
        public void ContextMenuActivated() {
            if (m_ContextMenuActivatedDelegate != null)
                m_ContextMenuActivatedDelegate();
        }
        
        /// <summary>
        /// Passes all four strings by value, so the handler cannot send anything back through this
        /// event.
        /// </summary>
        public void DialogPropertiesActivated(String ID, String Property, String Resource, String Name) {
            if (m_DialogPropertiesActivatedDelegate != null)
                m_DialogPropertiesActivatedDelegate(ID, Property, Resource, Name);
        }

        
        /// <summary>
        /// Internal, so only code in this assembly can create helpers. It resets the cookie to 0
        /// and every delegate to null, repeating the field initializers. A new helper therefore
        /// answers no event until an add method assigns one delegate.
        /// </summary>
        internal _DXHTMLEditorEvents_SinkHelper() {
            m_dwCookie = 0;
            m_ButtonClickedDelegate = null;
            m_TagListChangedDelegate = null;
            m_ContentChangedDelegate = null;
            m_SOAPCallDelegate = null;
            m_PasteDelegate = null;
            m_FocusSetDelegate = null;
            m_FocusLostDelegate = null;
            m_DialogPropertiesDelegate = null;
            m_ModeChangedDelegate = null;
            m_ContextMenuClickedDelegate = null;
            m_ContextMenuActivatedDelegate = null;
            m_DialogPropertiesActivatedDelegate = null;
        }
    }
    
    // This wrapper object implements the event interface of _DXHTMLEditorEvents. In addition, the class
    // implements the .Net-COM connection point architecture to enable lifetime management for the event sink.
    internal sealed partial class _DXHTMLEditorEvents_EventProvider: _DXHTMLEditorEvents_Event, IDisposable {
        /// <summary>
        /// One sink helper per added handler, kept in add order. It is null before the first add
        /// and again after the last handler is removed. The remove methods treat null as "nothing
        /// registered".
        /// </summary>
        ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null in the same states as the helper list. The add methods use null as the signal to
        /// call Init.
        /// </summary>
        IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Set once by the constructor and never cleared. It is kept so Init can look the
        /// connection point up again after the last remove has released it.
        /// </summary>
        IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Asks the container for the connection point of the event interface and starts a fresh
        /// helper list. Every caller holds the provider lock. If the lookup throws,
        /// m_ConnectionPoint stays null, so the next add retries.
        /// </summary>
        private void Init() {
            IConnectionPoint tmpConnectionPoint = null;
            // Interface identifier used for the lookup. It has to match the event interface the
            // source fires, or no connection point is found.
            Guid tmpIID = new Guid(0x0EED7205, (short)0x1661, (short)0x11d7, (byte)0x84, (byte)0xa3, (byte)0x00, (byte)0x60, (byte)0x67, (byte)0x44, (byte)0x83, (byte)0x1d);
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            // No registered helper is dropped by replacing the list here. Init runs only while
            // m_ConnectionPoint is null, and the remove methods null the list in the same step as
            // the point.
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Registers a ButtonClicked handler by giving it a dedicated sink helper advised on the
        /// connection point. Adding the same delegate twice creates two helpers and two advises, so
        /// the handler then runs twice per event.
        /// </summary>
        public void add_ButtonClicked(_DXHTMLEditorEvents_ButtonClickedEventHandler value) {
            // Locks on the provider so that a concurrent add or remove cannot run between the null
            // check and the list change. The finally below releases the lock even when Advise
            // throws.
            Monitor.Enter(this);
            try {
                // Lazy setup: the connection point is looked up on the first add, and again after
                // the last remove has released it.
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                // After this call the source can call the helper. The cookie it returns is needed
                // later to detach this helper.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The delegate is stored only after Advise returns. An event arriving in between
                // finds the field null, and the helper's null check drops it.
                sinkHelper.m_ButtonClickedDelegate = value;
                // The helper joins the list only after Advise has succeeded, so a failed Advise
                // leaves no entry behind.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Finds the first helper whose ButtonClicked delegate equals value, unadvises it and drops
        /// it. If nothing matches, including when value is null, nothing changes.
        /// </summary>
        public void remove_ButtonClicked(_DXHTMLEditorEvents_ButtonClickedEventHandler value) {            
            Monitor.Enter(this);
            try {
                // A null list means no handler of any event is registered, so there is nothing to
                // remove.
                if (m_aEventSinkHelpers != null) {
                    // Count taken before removal. After RemoveAt it still tells whether the helper
                    // removed was the only one.
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        // Skips helpers that serve other events. Their ButtonClicked field is
                        // null, and calling Equals on it would throw.
                        if (sinkHelper.m_ButtonClickedDelegate != null) {
                            // Delegate equality compares target and method, so a freshly built
                            // delegate for the same method and object still matches the one that
                            // was added.
                            if (sinkHelper.m_ButtonClickedDelegate.Equals(value)) {
                                sinkHelper.m_ButtonClickedDelegate = null;
                                // RemoveAt inside the loop works only because the break below
                                // follows immediately. Just one helper is removed per call, so a
                                // handler added twice needs two removes.
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // eventCount 1 means the list is now empty. The point's COM
                                // reference is released, and both fields are nulled so the next
                                // add calls Init. Example: add A, add B, then remove A gives
                                // eventCount 2 and keeps the point; removing B gives eventCount 1
                                // and releases it.
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a TagListChanged handler on a new helper of its own, following the same lock,
        /// lazy-Init, Advise, then store order as add_ButtonClicked.
        /// </summary>
        public void add_TagListChanged(_DXHTMLEditorEvents_TagListChangedEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                // The helper is advised before the delegate is assigned, so it cannot be invoked
                // with a half-set state. Any early call simply finds a null field.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_TagListChangedDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one helper holding an equal TagListChanged delegate. If the list is null or no
        /// helper matches, this does nothing.
        /// </summary>
        public void remove_TagListChanged(_DXHTMLEditorEvents_TagListChangedEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_TagListChangedDelegate != null) {
                            if (sinkHelper.m_TagListChangedDelegate.Equals(value)) {
                                sinkHelper.m_TagListChangedDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // Checks the count from before removal, so a value of 1 means the
                                // last helper of any event just left.
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ContentChanged handler. One helper and one cookie are used per added
        /// delegate.
        /// </summary>
        public void add_ContentChanged(_DXHTMLEditorEvents_ContentChangedEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ContentChangedDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Undoes one earlier add_ContentChanged with an equal delegate, unadvising its helper by
        /// the stored cookie.
        /// </summary>
        public void remove_ContentChanged(_DXHTMLEditorEvents_ContentChangedEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_ContentChangedDelegate != null) {
                            if (sinkHelper.m_ContentChangedDelegate.Equals(value)) {
                                sinkHelper.m_ContentChangedDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // Releasing the connection point here keeps it alive only while
                                // some handler, for any event, is still registered.
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a SOAPCall handler. Since each handler is a separate helper, two handlers both
        /// receive each call with the same Response reference, in advise order as the source calls
        /// them.
        /// </summary>
        public void add_SOAPCall(_DXHTMLEditorEvents_SOAPCallEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SOAPCallDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper with an equal SOAPCall delegate. Other helpers, including
        /// duplicates of the same delegate, stay advised.
        /// </summary>
        public void remove_SOAPCall(_DXHTMLEditorEvents_SOAPCallEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_SOAPCallDelegate != null) {
                            if (sinkHelper.m_SOAPCallDelegate.Equals(value)) {
                                sinkHelper.m_SOAPCallDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                // Unadvise stops the source from calling this helper. The helper
                                // has already left the list and its delegate has been nulled.
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a Paste handler on its own helper, so it can set Cancel or rewrite HTML on
        /// each paste.
        /// </summary>
        public void add_Paste(_DXHTMLEditorEvents_PasteEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_PasteDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one Paste handler. The loop stops at the first match, so the index does not go
        /// past the shortened list.
        /// </summary>
        public void remove_Paste(_DXHTMLEditorEvents_PasteEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_PasteDelegate != null) {
                            if (sinkHelper.m_PasteDelegate.Equals(value)) {
                                sinkHelper.m_PasteDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a FocusSet handler. The lock makes the lazy Init and the list insertion one
        /// step with respect to other threads.
        /// </summary>
        public void add_FocusSet(_DXHTMLEditorEvents_FocusSetEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_FocusSetDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one FocusSet helper whose delegate equals value. A null value matches nothing,
        /// because only non-null fields are compared.
        /// </summary>
        public void remove_FocusSet(_DXHTMLEditorEvents_FocusSetEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_FocusSetDelegate != null) {
                            if (sinkHelper.m_FocusSetDelegate.Equals(value)) {
                                sinkHelper.m_FocusSetDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a FocusLost handler on a new helper advised on the shared connection point.
        /// </summary>
        public void add_FocusLost(_DXHTMLEditorEvents_FocusLostEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_FocusLostDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one FocusLost helper. If it was the last helper of any kind, the connection
        /// point is released as well.
        /// </summary>
        public void remove_FocusLost(_DXHTMLEditorEvents_FocusLostEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_FocusLostDelegate != null) {
                            if (sinkHelper.m_FocusLostDelegate.Equals(value)) {
                                sinkHelper.m_FocusLostDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a DialogProperties handler, whose by-ref arguments let it rename, revalue,
        /// cancel or remove the property being edited.
        /// </summary>
        public void add_DialogProperties(_DXHTMLEditorEvents_DialogPropertiesEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DialogPropertiesDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches the first helper holding an equal DialogProperties delegate, then releases the
        /// point when that emptied the list.
        /// </summary>
        public void remove_DialogProperties(_DXHTMLEditorEvents_DialogPropertiesEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_DialogPropertiesDelegate != null) {
                            if (sinkHelper.m_DialogPropertiesDelegate.Equals(value)) {
                                sinkHelper.m_DialogPropertiesDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ModeChanged handler. Each add costs one Advise call on the connection point.
        /// </summary>
        public void add_ModeChanged(_DXHTMLEditorEvents_ModeChangedEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ModeChangedDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ModeChanged helper. If the list was already null from an earlier final
        /// remove, this returns without touching the connection point.
        /// </summary>
        public void remove_ModeChanged(_DXHTMLEditorEvents_ModeChangedEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_ModeChangedDelegate != null) {
                            if (sinkHelper.m_ModeChangedDelegate.Equals(value)) {
                                sinkHelper.m_ModeChangedDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ContextMenuClicked handler on a dedicated helper.
        /// </summary>
        public void add_ContextMenuClicked(_DXHTMLEditorEvents_ContextMenuClickedEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ContextMenuClickedDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ContextMenuClicked helper matched by delegate equality.
        /// </summary>
        public void remove_ContextMenuClicked(_DXHTMLEditorEvents_ContextMenuClickedEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_ContextMenuClickedDelegate != null) {
                            if (sinkHelper.m_ContextMenuClickedDelegate.Equals(value)) {
                                sinkHelper.m_ContextMenuClickedDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ContextMenuActivated handler. The delegate is set after Advise, as in the
        /// other add methods.
        /// </summary>
        public void add_ContextMenuActivated(_DXHTMLEditorEvents_ContextMenuActivatedEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ContextMenuActivatedDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ContextMenuActivated helper, unadvising it by its cookie before any release
        /// of the point.
        /// </summary>
        public void remove_ContextMenuActivated(_DXHTMLEditorEvents_ContextMenuActivatedEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_ContextMenuActivatedDelegate != null) {
                            if (sinkHelper.m_ContextMenuActivatedDelegate.Equals(value)) {
                                sinkHelper.m_ContextMenuActivatedDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a DialogPropertiesActivated handler on a new helper advised on the connection
        /// point.
        /// </summary>
        public void add_DialogPropertiesActivated(_DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler value) {
            Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null) {
                    Init();
                }
                _DXHTMLEditorEvents_SinkHelper sinkHelper = new _DXHTMLEditorEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DialogPropertiesActivatedDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one DialogPropertiesActivated helper. The release branch runs only when it was
        /// the sole remaining helper.
        /// </summary>
        public void remove_DialogPropertiesActivated(_DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler value) {            
            Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers != null) {
                    int eventCount = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < eventCount; index++) {
                        _DXHTMLEditorEvents_SinkHelper sinkHelper = (_DXHTMLEditorEvents_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (sinkHelper.m_DialogPropertiesActivatedDelegate != null) {
                            if (sinkHelper.m_DialogPropertiesActivatedDelegate.Equals(value)) {
                                sinkHelper.m_DialogPropertiesActivatedDelegate = null;
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if (eventCount == 1) {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally { 
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The cast requires sourceObject to support IConnectionPointContainer, or it throws
        /// InvalidCastException. A null sourceObject passes the cast, and the failure appears at
        /// the first add, when Init calls through the null container.
        /// </summary>
        public _DXHTMLEditorEvents_EventProvider(Object sourceObject) {
            m_ConnectionPointContainer = (IConnectionPointContainer)sourceObject;
        }
        
        /// <summary>
        /// Dispose takes no lock and does not touch the fields itself.
        /// </summary>
        public void Dispose() {
            // GetMethod finds Object.Finalize, which is protected and so needs NonPublic.
            // MethodInfo.Invoke dispatches virtually, so the finalizer of this object's own type
            // runs now.
            typeof(Object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            // Stops the garbage collector from running the finalizer a second time after Dispose
            // has already run it.
            GC.SuppressFinalize(this);
        }
    }
}
