using System.Drawing;
using System.Windows.Forms;

namespace gLabel
{
    /// <summary>
    /// A label that draws its text over a shadow copy moved by ShadowOffset, and with GlowState on
    /// over a halo of the shadow colour around the text.
    /// </summary>
    public class gLabel : Label
    {
        private Color shadowColor = Color.White;
        private Point shadowOffset = new Point(1, 1);
        private bool glowState;

        public Color ShadowColor
        {
            get { return shadowColor; }
            set { shadowColor = value; Invalidate(); }
        }

        public Point ShadowOffset
        {
            get { return shadowOffset; }
            set { shadowOffset = value; Invalidate(); }
        }

        public bool GlowState
        {
            get { return glowState; }
            set { glowState = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            TextFormatFlags flags = TextFormatFlags.WordBreak | Align(TextAlign);
            Rectangle bounds = ClientRectangle;
            if (glowState)
            {
                for (int dx = -1; dx <= 1; dx++)
                    for (int dy = -1; dy <= 1; dy++)
                        TextRenderer.DrawText(e.Graphics, Text, Font, new Rectangle(bounds.X + dx, bounds.Y + dy, bounds.Width, bounds.Height), shadowColor, flags);
            }
            else if (shadowOffset != Point.Empty)
            {
                TextRenderer.DrawText(e.Graphics, Text, Font, new Rectangle(bounds.X + shadowOffset.X, bounds.Y + shadowOffset.Y, bounds.Width, bounds.Height), shadowColor, flags);
            }
            TextRenderer.DrawText(e.Graphics, Text, Font, bounds, Enabled ? ForeColor : SystemColors.GrayText, flags);
        }

        private static TextFormatFlags Align(ContentAlignment align)
        {
            TextFormatFlags flags = TextFormatFlags.Left;
            if ((align & (ContentAlignment.TopCenter | ContentAlignment.MiddleCenter | ContentAlignment.BottomCenter)) != 0)
                flags = TextFormatFlags.HorizontalCenter;
            else if ((align & (ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight)) != 0)
                flags = TextFormatFlags.Right;
            if ((align & (ContentAlignment.MiddleLeft | ContentAlignment.MiddleCenter | ContentAlignment.MiddleRight)) != 0)
                flags |= TextFormatFlags.VerticalCenter;
            else if ((align & (ContentAlignment.BottomLeft | ContentAlignment.BottomCenter | ContentAlignment.BottomRight)) != 0)
                flags |= TextFormatFlags.Bottom;
            return flags;
        }
    }
}
