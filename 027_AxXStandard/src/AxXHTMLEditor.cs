namespace AxXStandard
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;
	using XStandard.Editor;

	/// <summary>
	/// The XHTML editor control as the forms place it. There is no COM here, so the editor it hosts is
	/// the plain editor surface (stubs/XStandard.Editor) in place of the ActiveX control; the surface's
	/// events reach this control's events through the event multicaster.
	/// </summary>
	public class AxXHTMLEditor : Control, ISupportInitialize
	{
		private readonly XHTMLEditorSurface surface;
		private readonly AxXHTMLEditorEventMulticaster eventMulticaster;

		public AxXHTMLEditor()
		{
			eventMulticaster = new AxXHTMLEditorEventMulticaster(this);
			surface = new XHTMLEditorSurface { Dock = DockStyle.Fill, EventSink = eventMulticaster };
			Controls.Add(surface);
		}

		/// <summary>The saved state of the ActiveX control; the surface has none to restore, so it is only kept.</summary>
		[Browsable(false)]
		public AxHost.State OcxState { get; set; }

		/// <summary>The XHTML markup being edited.</summary>
		public string Value
		{
			get => surface.Value;
			set => surface.Value = value;
		}

		/// <summary>Path of the styles file.</summary>
		public string Styles
		{
			get => surface.Styles;
			set => surface.Styles = value;
		}

		public void BeginInit() { }
		public void EndInit() { }

		public event _DXHTMLEditorEvents_ButtonClickedEventHandler ButtonClicked;
		public event EventHandler TagListChanged;
		public event EventHandler ContentChanged;
		public event _DXHTMLEditorEvents_SOAPCallEventHandler SOAPCall;
		public event _DXHTMLEditorEvents_PasteEventHandler Paste;
		public event EventHandler FocusSet;
		public event EventHandler FocusLost;
		public event _DXHTMLEditorEvents_DialogPropertiesEventHandler DialogProperties;
		public event _DXHTMLEditorEvents_ModeChangedEventHandler ModeChanged;
		public event _DXHTMLEditorEvents_ContextMenuClickedEventHandler ContextMenuClicked;
		public event EventHandler ContextMenuActivated;
		public event _DXHTMLEditorEvents_DialogPropertiesActivatedEventHandler DialogPropertiesActivated;

		internal void RaiseOnButtonClicked(object sender, _DXHTMLEditorEvents_ButtonClickedEvent e) => ButtonClicked?.Invoke(sender, e);
		internal void RaiseOnTagListChanged(object sender, EventArgs e) => TagListChanged?.Invoke(sender, e);
		internal void RaiseOnContentChanged(object sender, EventArgs e) => ContentChanged?.Invoke(sender, e);
		internal void RaiseOnSOAPCall(object sender, _DXHTMLEditorEvents_SOAPCallEvent e) => SOAPCall?.Invoke(sender, e);
		internal void RaiseOnPaste(object sender, _DXHTMLEditorEvents_PasteEvent e) => Paste?.Invoke(sender, e);
		internal void RaiseOnFocusSet(object sender, EventArgs e) => FocusSet?.Invoke(sender, e);
		internal void RaiseOnFocusLost(object sender, EventArgs e) => FocusLost?.Invoke(sender, e);
		internal void RaiseOnDialogProperties(object sender, _DXHTMLEditorEvents_DialogPropertiesEvent e) => DialogProperties?.Invoke(sender, e);
		internal void RaiseOnModeChanged(object sender, _DXHTMLEditorEvents_ModeChangedEvent e) => ModeChanged?.Invoke(sender, e);
		internal void RaiseOnContextMenuClicked(object sender, _DXHTMLEditorEvents_ContextMenuClickedEvent e) => ContextMenuClicked?.Invoke(sender, e);
		internal void RaiseOnContextMenuActivated(object sender, EventArgs e) => ContextMenuActivated?.Invoke(sender, e);
		internal void RaiseOnDialogPropertiesActivated(object sender, _DXHTMLEditorEvents_DialogPropertiesActivatedEvent e) => DialogPropertiesActivated?.Invoke(sender, e);
	}
}
