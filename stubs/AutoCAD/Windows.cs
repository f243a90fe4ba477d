// Stand-in for the host's palette window (Autodesk.AutoCAD.Windows): a PaletteSet is shown as a
// plain modeless window holding the controls added to it.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Autodesk.AutoCAD.Windows
{
    [Flags]
    public enum PaletteSetStyles
    {
        ShowPropertiesMenu = 1,
        ShowAutoHideButton = 2,
        ShowCloseButton = 4,
        NameEditable = 8,
    }

    [Flags]
    public enum DockSides
    {
        None = 0,
        Left = 1,
        Right = 2,
        Top = 4,
        Bottom = 8,
    }

    public class PaletteSet
    {
        private readonly Form window;
        private readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill };

        public PaletteSet(string name)
        {
            window = new Form { Name = "PaletteSet", Text = name, ShowInTaskbar = false, Size = new Size(300, 650) };
            window.Controls.Add(tabs);
            // Closing a palette hides it; the add-in shows it again through Visible.
            window.FormClosing += (s, e) => { if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; window.Hide(); } };
        }

        public string Name { get => window.Text; set => window.Text = value; }
        /// <summary>
        /// Style and DockEnabled are only stored in this stub and change nothing in the window,
        /// unlike AutoCAD's palette, where they set its buttons and where it can dock.
        /// </summary>
        public PaletteSetStyles Style { get; set; }
        public DockSides DockEnabled { get; set; }
        public int Opacity { get => (int)Math.Round(window.Opacity * 100); set => window.Opacity = value / 100.0; }
        public Size MinimumSize { get => window.MinimumSize; set => window.MinimumSize = value; }
        public Icon Icon { get => window.Icon; set => window.Icon = value; }

        public void Add(string name, Control control)
        {
            var page = new TabPage(name) { Name = name };
            control.Dock = DockStyle.Fill;
            page.Controls.Add(control);
            tabs.TabPages.Add(page);
        }

        public bool Visible
        {
            get => window.Visible;
            set
            {
                if (value && !window.Visible) AcadStandIn.Session.Log("[palette] " + window.Text);
                window.Visible = value;
            }
        }
    }
}
