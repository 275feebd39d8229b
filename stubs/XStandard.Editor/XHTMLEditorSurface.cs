// Stand-in for the XStandard XHTML editor ActiveX control (XStandard.ocx). There is no COM here, so this is
// a plain WinForms editor surface: the XHTML markup is edited as text and kept as Value; Styles holds the
// path of the styles file the editor was given. Content and focus changes are reported to the event sink.
using System;
using System.Windows.Forms;

namespace XStandard.Editor
{
    public class XHTMLEditorSurface : TextBox
    {
        public XHTMLEditorSurface()
        {
            Multiline = true;
            AcceptsTab = true;
            ScrollBars = ScrollBars.Both;
        }

        /// <summary>The control's events go here (the wrapper's event multicaster).</summary>
        public _DXHTMLEditorEvents EventSink { get; set; }

        public string Value
        {
            get => Text;
            set => Text = value ?? string.Empty;
        }

        public string Styles { get; set; }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            EventSink?.ContentChanged();
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            EventSink?.FocusSet();
        }

        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            EventSink?.FocusLost();
        }
    }
}
