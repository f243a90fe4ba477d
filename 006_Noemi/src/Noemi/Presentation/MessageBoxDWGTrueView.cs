/*
 * Shows a fixed, topmost dialog whose labels and button take their text from resources. The link
 * label hands a web address to the shell and closes the dialog, while the button only closes it.
 */
using System;
using System.Resources;
using System.Windows.Forms;


namespace Noemi.Presentation
{
    public partial class MessageBoxDWGTrueView : Form
    {
        ResourceManager RM;
        ResourceManager maRM;
        public MessageBoxDWGTrueView()
        {
            RM = new ResourceManager("Noemi.MessageBoxDWGTrueView", System.Reflection.Assembly.GetExecutingAssembly());
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            // Set after InitializeComponent so it replaces whatever text ApplyResources gave the
            // link label.
            linkLabelDWGTrueView.Text = "DWG True View";
        }

        private void linkLabelDWGTrueView_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Close runs only after Process.Start returns, so the dialog stays open if launching
            // throws.
            System.Diagnostics.Process.Start("https://www.autodesk.com/products/dwg-trueview/overview");
            this.Close();
        }

        private void button1_Click(object sender,EventArgs e)
        {
            this.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }
    }
}
