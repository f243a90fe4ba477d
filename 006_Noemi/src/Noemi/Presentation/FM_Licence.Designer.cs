namespace Noemi.Presentation
{
    partial class FM_Licence
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Licence));
            this.webBrowserLicence = new System.Windows.Forms.WebBrowser();
            this.SuspendLayout();
            // 
            // webBrowserLicence
            // 
            resources.ApplyResources(this.webBrowserLicence, "webBrowserLicence");
            this.webBrowserLicence.AllowNavigation = false;
            this.webBrowserLicence.AllowWebBrowserDrop = false;
            this.webBrowserLicence.IsWebBrowserContextMenuEnabled = false;
            this.webBrowserLicence.Name = "webBrowserLicence";
            // 
            // FM_Licence
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.webBrowserLicence);
            this.Name = "FM_Licence";
            this.Load += new System.EventHandler(this.FM_Licence_Load);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.WebBrowser webBrowserLicence;
    }
}
