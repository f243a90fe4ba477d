using System;
using System.ComponentModel;

namespace Noemi.Presentation
{
    partial class FM_PdfViewer : global::System.Windows.Forms.Form
    {
        PdfiumViewer.PdfDocument pdfDoc;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            global::System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Noemi.Presentation.FM_PdfViewer));
            this.panPDF = new System.Windows.Forms.Panel();
            this.enregistrerSous = new System.Windows.Forms.Button();
            this.Imprimer = new System.Windows.Forms.Button();
            this.pdfRenderer = new PdfiumViewer.PdfRenderer();
            this.button1 = new System.Windows.Forms.Button();
            this.panPDF.SuspendLayout();
            this.SuspendLayout();
            // 
            // panPDF
            // 
            resources.ApplyResources(this.panPDF, "panPDF");
            this.panPDF.BackColor = System.Drawing.Color.Transparent;
            this.panPDF.Controls.Add(this.enregistrerSous);
            this.panPDF.Controls.Add(this.Imprimer);
            this.panPDF.Controls.Add(this.pdfRenderer);
            this.panPDF.Name = "panPDF";
            // 
            // enregistrerSous
            // 
            resources.ApplyResources(this.enregistrerSous, "enregistrerSous");
            this.enregistrerSous.BackColor = System.Drawing.Color.White;
            this.enregistrerSous.Image = global::Noemi.Properties.Resources.enregistrer_48;
            this.enregistrerSous.Name = "enregistrerSous";
            this.enregistrerSous.UseVisualStyleBackColor = false;
            this.enregistrerSous.Click += new System.EventHandler(this.enregistrerSous_Click);
            // 
            // Imprimer
            // 
            resources.ApplyResources(this.Imprimer, "Imprimer");
            this.Imprimer.BackColor = System.Drawing.Color.White;
            this.Imprimer.Image = global::Noemi.Properties.Resources.print_48;
            this.Imprimer.Name = "Imprimer";
            this.Imprimer.UseVisualStyleBackColor = false;
            this.Imprimer.Click += new System.EventHandler(this.Imprimer_Click);
            // 
            // pdfRenderer
            // 
            resources.ApplyResources(this.pdfRenderer, "pdfRenderer");
            this.pdfRenderer.Name = "pdfRenderer";
            this.pdfRenderer.Page = 0;
            this.pdfRenderer.Rotation = PdfiumViewer.PdfRotation.Rotate0;
            this.pdfRenderer.ZoomMode = PdfiumViewer.PdfViewerZoomMode.FitBest;
            // 
            // button1
            // 
            resources.ApplyResources(this.button1, "button1");
            this.button1.BackColor = System.Drawing.Color.White;
            this.button1.Image = global::Noemi.Properties.Resources.go_previous_32;
            this.button1.Name = "button1";
            this.button1.UseVisualStyleBackColor = false;
            this.button1.Click += new System.EventHandler(this.button1_Click_1);
            // 
            // FM_PdfViewer
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.button1);
            this.Controls.Add(this.panPDF);
            this.Name = "FM_PdfViewer";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.PdfViewer_FormClosing);
            this.panPDF.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private global::System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Panel panPDF;
        private System.Windows.Forms.Button button1;
        private PdfiumViewer.PdfRenderer pdfRenderer;


        #endregion
        private System.Windows.Forms.Button enregistrerSous;
        private System.Windows.Forms.Button Imprimer;
    }
}
