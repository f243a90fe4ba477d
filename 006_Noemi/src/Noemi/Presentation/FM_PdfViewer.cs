/*
 * Shows a PDF read from disk in a window that takes on the calling form's size, position and
 * window state, and lets the user save or print it. The constructor reads the file and loads it
 * into the shared pdfDoc field, which the save, print and closing handlers all use. Closing the
 * window disposes that document and shows the calling form again.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_PdfViewer : Form
    {
        /// <summary>
        /// Supplies the localized dialog title and filter label used when saving.
        /// </summary>
        private ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

        ///Lorsque l'on ouvre la fenêtre de visualisation avec le path. On rentre le formulaire appelé pour que l'on puisse récupérer les infos sur sa position, sa taille etc ...
        Form maForm;
        public FM_PdfViewer(string path, Form Form)
        {
            try
            {
                InitializeComponent();

                // The "EE" branch keeps the designer's window title; any other value gets a flat
                // background colour and the version string as the title.
                if (Constante.societe == "EE")
                {
                    BackgroundImage = (Image)Noemi.Properties.Resources.degrade_ee;
                    Icon = Noemi.Properties.Resources.ico_belsalix_EE;
                }
                else
                {
                    BackgroundImage = null;
                    BackColor = Color.FromArgb(242, 243, 245);
                    Icon = Noemi.Properties.Resources.ico_belsalix_MI;
                    Text = Constante.societe_app3DVersion;
                }

                // The caller is kept so the closing handler can show it again.
                maForm = Form;
                Width = maForm.Width;
                Height = maForm.Height;
                Location = maForm.Location;
                WindowState = maForm.WindowState;

                // A missing or unreadable file throws here, and the catch rethrows it, so the form
                // is never built.
                byte[] data = File.ReadAllBytes(path);

                LoadPdf(data);

            }
            catch (Exception e)
            {
                throw(e);
            }
        }

        void LoadPdf(byte[] pdfBytes)
        {
            var pdfStream = new MemoryStream(pdfBytes);
            // pdfDoc is set before the renderer gets it, so every button handler works on this
            // same document.
            pdfDoc = PdfiumViewer.PdfDocument.Load(pdfStream);
            pdfRenderer.Load(pdfDoc);
            pdfRenderer.Show();
        }

        ///Bouton retourner à l'application.
        private void button1_Click_1(object sender, EventArgs e)
        {
            Close();
        }

        ///Quand ont ferme la fenêtre de visualisation. On retourne à l'affichage du formulaire précédent.
        private void PdfViewer_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The document is disposed only here, so save and print stay available until the
            // window closes.
            pdfDoc.Dispose();
            maForm.Show();
        }

        private void enregistrerSous_Click(object sender, EventArgs e)
        {
            var saveFileDialog = new SaveFileDialog();
            saveFileDialog.Title = maRM.GetString("EnregistrementPDF");
            saveFileDialog.Filter = maRM.GetString("FichierPDF") + " (*.pdf)|*.pdf";
            saveFileDialog.FilterIndex = 1;

            // Both a cancelled dialog and an empty file name skip the save.
            if ((saveFileDialog.ShowDialog() == DialogResult.OK) && (saveFileDialog.FileName != ""))
            {
                pdfDoc.Save(saveFileDialog.FileName);    
            }
        }

        private void Imprimer_Click(object sender, EventArgs e)
        {
            var printDoc = pdfDoc.CreatePrintDocument();

            var printDlg = new PrintDialog();

            // The printer chosen in the dialog is copied onto the print document before printing;
            // cancelling prints nothing.
            if (printDlg.ShowDialog() == DialogResult.OK)
            {
                printDoc.PrinterSettings = printDlg.PrinterSettings;
                printDoc.Print();
            }
        }
    }

}
