// The maker's AquilaControls library (AquilaControls.VertTabControl), not in this repository; written from its callers.
// A TabControl whose tabs stand in a column down its left side, each drawn plainly with its caption
// laid out by TabTextAlignment; HotTrack colours the caption under the pointer with HotTrackColor.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AquilaControls
{
    public class VertTabControl : TabControl
    {
        private int _hotIndex = -1;

        public VertTabControl()
        {
            Alignment = TabAlignment.Left;
            SizeMode = TabSizeMode.Fixed;
            DrawMode = TabDrawMode.OwnerDrawFixed;
            TabSize = new Size(120, 30);
        }

        /// <summary>Width and height of one tab as seen on screen (left tabs store them the other way round).</summary>
        public Size TabSize
        {
            get { return new Size(ItemSize.Height, ItemSize.Width); }
            set { ItemSize = new Size(value.Height, value.Width); }
        }

        [DefaultValue(StringAlignment.Near)]
        public StringAlignment TabTextAlignment { get; set; } = StringAlignment.Near;

        public Color HotTrackColor { get; set; } = SystemColors.HotTrack;

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            var bounds = GetTabRect(e.Index);
            bool selected = e.Index == SelectedIndex;
            using (var back = new SolidBrush(selected ? SystemColors.Window : SystemColors.Control))
                e.Graphics.FillRectangle(back, bounds);
            Color fore = !Enabled ? SystemColors.GrayText
                : HotTrack && e.Index == _hotIndex && !selected ? HotTrackColor
                : SystemColors.ControlText;
            using (var font = selected ? new Font(Font, FontStyle.Bold) : new Font(Font, FontStyle.Regular))
            using (var brush = new SolidBrush(fore))
            using (var format = new StringFormat { Alignment = TabTextAlignment, LineAlignment = StringAlignment.Center })
            {
                var text = bounds;
                text.Inflate(-6, 0);
                e.Graphics.DrawString(TabPages[e.Index].Text, font, brush, text, format);
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!HotTrack) return;
            int hot = -1;
            for (int i = 0; i < TabCount; i++)
                if (GetTabRect(i).Contains(e.Location)) hot = i;
            if (hot != _hotIndex) { _hotIndex = hot; Invalidate(); }
        }

        protected override void OnMouseLeave(System.EventArgs e)
        {
            base.OnMouseLeave(e);
            if (_hotIndex != -1) { _hotIndex = -1; Invalidate(); }
        }
    }
}
