// Stand-in for the PdfiumViewer library, whose build needs a native Windows pdfium: the same classes
// the main program's FM_PdfViewer uses (PdfDocument, PdfRenderer and their two enums), showing,
// saving and printing a PDF here. Pages are rendered to bitmaps by the served Docnet.Core (pdfium
// built for Linux, copied beside the program). Only the members FM_PdfViewer calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Docnet.Core;
using Docnet.Core.Models;

namespace PdfiumViewer
{
    public enum PdfRotation
    {
        Rotate0,
        Rotate90,
        Rotate180,
        Rotate270
    }

    public enum PdfViewerZoomMode
    {
        None,
        FitHeight,
        FitWidth,
        FitBest
    }

    /// <summary>
    /// A PDF held in memory, its pages rendered at 150 dpi.
    /// </summary>
    public class PdfDocument : IDisposable
    {
        private byte[] bytes;
        private List<Bitmap> pages = new List<Bitmap>();

        private PdfDocument(byte[] bytes)
        {
            this.bytes = bytes;
            // 72 points per inch: a factor of 150/72 renders at 150 dpi.
            using (var reader = DocLib.Instance.GetDocReader(bytes, new PageDimensions(150.0 / 72.0)))
            {
                for (int i = 0; i < reader.GetPageCount(); i++)
                {
                    using (var page = reader.GetPageReader(i))
                    {
                        pages.Add(ToBitmap(page.GetImage(), page.GetPageWidth(), page.GetPageHeight()));
                    }
                }
            }
        }

        public static PdfDocument Load(Stream stream)
        {
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                return new PdfDocument(ms.ToArray());
            }
        }

        public int PageCount { get { return pages.Count; } }

        internal IList<Bitmap> Pages { get { return pages; } }

        /// <summary>
        /// Writes the document as it was loaded.
        /// </summary>
        public void Save(string path)
        {
            File.WriteAllBytes(path, bytes);
        }

        /// <summary>
        /// Prints each page on its own sheet, scaled to the printable area.
        /// </summary>
        public PrintDocument CreatePrintDocument()
        {
            PrintDocument doc = new PrintDocument();
            int next = 0;
            doc.BeginPrint += (s, e) => next = 0;
            doc.PrintPage += (s, e) =>
            {
                Bitmap b = pages[next];
                Rectangle area = e.MarginBounds;
                float scale = Math.Min((float)area.Width / b.Width, (float)area.Height / b.Height);
                e.Graphics.DrawImage(b, area.X, area.Y, b.Width * scale, b.Height * scale);
                next++;
                e.HasMorePages = next < pages.Count;
            };
            return doc;
        }

        public void Dispose()
        {
            foreach (Bitmap b in pages)
            {
                b.Dispose();
            }
            pages.Clear();
        }

        private static Bitmap ToBitmap(byte[] bgra, int width, int height)
        {
            Bitmap b = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            BitmapData data = b.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            for (int y = 0; y < height; y++)
            {
                Marshal.Copy(bgra, y * width * 4, data.Scan0 + y * data.Stride, width * 4);
            }
            b.UnlockBits(data);
            // pdfium leaves the paper transparent: lay the page on white.
            // (32 bits: Mono does not paint a 24-bit image on the screen.)
            Bitmap page = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(page))
            {
                g.Clear(Color.White);
                g.DrawImage(b, 0, 0, width, height);
            }
            b.Dispose();
            return page;
        }
    }

    /// <summary>
    /// Shows the pages of a document one under the other, in a scrolling panel.
    /// </summary>
    public class PdfRenderer : Panel
    {
        private PdfDocument document;

        public PdfRenderer()
        {
            AutoScroll = true;
            BackColor = Color.Gray;
        }

        public PdfRotation Rotation { get; set; }

        public PdfViewerZoomMode ZoomMode { get; set; }

        /// <summary>Index of the page shown first.</summary>
        public int Page { get; set; }

        public void Load(PdfDocument document)
        {
            this.document = document;
            Controls.Clear();
            int y = 10;
            foreach (Bitmap page in document.Pages)
            {
                PictureBox pb = new PictureBox();
                pb.Image = page;
                pb.SizeMode = PictureBoxSizeMode.AutoSize;
                pb.Location = new Point(10, y);
                Controls.Add(pb);
                y += page.Height + 10;
            }
        }
    }
}
