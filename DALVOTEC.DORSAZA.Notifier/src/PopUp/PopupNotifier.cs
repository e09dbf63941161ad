// The program's own pop-up (Form_Notification's PopupNotifier1), in its simplest working form: a
// borderless window at the bottom right of the screen, above the pop-ups still open, showing the
// image, the title and the text. A left click on it raises Click and closes it, a click on the x in
// its corner only closes it; Close is raised whenever it closes. OptionsMenu opens on a right click.
namespace DALVOTEC.DORSAZA.Notifier.PopUp {
    using System.Collections.Generic;
    using System.Drawing;
    using System.Windows.Forms;

    public class PopupNotifier : System.ComponentModel.Component {

        public delegate void ClickEventHandler();

        public delegate void CloseEventHandler();

        public event ClickEventHandler Click;

        public event CloseEventHandler Close;

        private static readonly List<Form> open = new List<Form>();

        public Font ContentFont { get; set; } = SystemFonts.MessageBoxFont;
        public string ContentText { get; set; }
        public Image Image { get; set; }
        public Point ImagePosition { get; set; } = new Point(12, 21);
        public Size ImageSize { get; set; } = new Size(32, 32);
        public ContextMenuStrip OptionsMenu { get; set; }
        public Size Size { get; set; } = new Size(400, 100);
        public Padding TextPadding { get; set; }
        public Font TitleFont { get; set; } = SystemFonts.CaptionFont;
        public string TitleText { get; set; }

        public void Popup() {
            Rectangle screen = Screen.PrimaryScreen.WorkingArea;
            Rectangle closeBox = new Rectangle(Size.Width - 20, 6, 12, 12);
            Form window = new Form {
                FormBorderStyle = FormBorderStyle.None, ShowInTaskbar = false, TopMost = true, Cursor = Cursors.Hand,
                StartPosition = FormStartPosition.Manual, BackColor = Color.WhiteSmoke, Size = Size, Text = TitleText,
                ContextMenuStrip = OptionsMenu,
                Location = new Point(screen.Right - Size.Width - 8, screen.Bottom - (Size.Height + 8) * (open.Count + 1))
            };
            window.Paint += (sender, e) => {
                Graphics g = e.Graphics;
                int left = 12 + TextPadding.Left, top = 10 + TextPadding.Top;
                g.DrawRectangle(Pens.SteelBlue, 0, 0, window.Width - 1, window.Height - 1);
                g.DrawLine(Pens.DimGray, closeBox.Left, closeBox.Top, closeBox.Right, closeBox.Bottom);
                g.DrawLine(Pens.DimGray, closeBox.Left, closeBox.Bottom, closeBox.Right, closeBox.Top);
                if (Image != null) {
                    g.DrawImage(Image, new Rectangle(ImagePosition, ImageSize));
                    left += ImagePosition.X + ImageSize.Width;
                }
                int width = window.Width - left - 24 - TextPadding.Right;
                int titleHeight = (int)g.MeasureString(TitleText ?? "", TitleFont, width).Height;
                g.DrawString(TitleText ?? "", TitleFont, Brushes.Navy, new RectangleF(left, top, width, titleHeight));
                g.DrawString(ContentText ?? "", ContentFont, Brushes.Black,
                    new RectangleF(left, top + titleHeight + 4, width, window.Height - top - titleHeight - 8 - TextPadding.Bottom));
            };
            window.MouseClick += (sender, e) => {
                if (e.Button != MouseButtons.Left) return;
                if (!closeBox.Contains(e.Location) && Click != null) Click();
                window.Close();
            };
            window.FormClosed += (sender, e) => {
                open.Remove(window);
                Close?.Invoke();
            };
            open.Add(window);
            window.Show();
        }
    }
}
