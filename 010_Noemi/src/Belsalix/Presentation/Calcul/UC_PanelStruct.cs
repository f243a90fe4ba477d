/*
 * A user control that draws a scaled plan of a CEP on a docked white panel. initCep stores the CEP
 * and copies its spacing, but does not redraw. updatePanel rebuilds everything: it clears old text
 * boxes and drawing objects, fits cep.width by cep.height into the panel, then queues an outline,
 * grid cells and two families of Poutrelle rectangles as IGraphControl objects. It also adds a
 * text box for each grid dimension. The Paint handler draws the queued objects in list order, so
 * later items appear on top. A resize starts a 100 ms timer whose tick stops it and calls
 * updatePanel.
 */
using Belsalix.Metier.Calcul;
using Belsalix.Presentation.Calcul.Graph;
using Belsalix.Presentation.TaldaNor;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Belsalix.Presentation.Calcul
{
    public class UC_PanelStruct : System.Windows.Forms.UserControl
    {
        private List<IGraphControl> lGraphControl = new List<IGraphControl>();
        #region Constantes propres au dessin
        /// <summary>
        /// Static, so all instances share these pens. Every updatePanel call on any instance
        /// replaces them with pens sized for its own scale.
        /// </summary>
        public static Pen pMaille = null;
        public static Pen pLiaison = null;
        public static Pen pMur = null;
        #endregion

        #region variables field calcul
        /// <summary>
        /// Spacing copied from cep.cp.Entraxe_m; addPS uses it as the gap between the two copies of
        /// each beam.
        /// </summary>
        public double e;
        public int nbFilPs;
        #endregion
        /// <summary>
        /// Tracks the text boxes added to the panel so that clearTextBox can remove and dispose
        /// them on the next rebuild.
        /// </summary>
        List<TextBox> ltb;
        private Timer timerResize;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Panel panelStruct;

        public UC_PanelStruct()
        {
            this.InitializeComponent();
            timerResize = new Timer();
            timerResize.Interval = 100;
            timerResize.Tick += new EventHandler(timerResize_Tick);
            ltb = new List<TextBox>();
        }

        Belsalix.Metier.Calcul.CEP cep;
        /// <summary>
        /// Only stores data; the caller must call updatePanel, or the panel must be resized, before
        /// anything is drawn.
        /// </summary>
        public void initCep(CEP cep)
        {
            this.cep = cep;
            this.e = cep.cp.Entraxe_m;
            this.nbFilPs = cep.getNbFilePoutrelleS();
        }


        private void panelStruct_Paint(object sender, PaintEventArgs e)
        {
            try
            {
                Graphics g = e.Graphics;
                foreach (IGraphControl gc in this.lGraphControl)
                {
                    gc.draw(g);
                }

            }
            catch (Exception)
            {
                throw;
            }
        }
        private void panelStruct_MouseClick(object sender, MouseEventArgs e)
        {

        }

        private void panelStruct_MouseDoubleClick(object sender, MouseEventArgs e)
        {

        }

        private void panelStruct_Resize(object sender, EventArgs e)
        {
            // Restarts the timer instead of redrawing at once, so a burst of resize events leads
            // to one rebuild per tick.
            this.timerResize.Start();
        }

        private void timerResize_Tick(object sender, EventArgs e)
        {
            timerResize.Stop();
            updatePanel();
        }

        public void updatePanel()
        {
            clearTextBox();
            lGraphControl.Clear();
            if (this.cep == null)
                return;


            // Layout is suspended while text boxes are added and resumed before Refresh forces an
            // immediate repaint.
            this.panelStruct.SuspendLayout();

            double width = cep.getWidthStruct;
            double height = cep.getHeightStruct;
            // A 55 px left and top margin leaves room for the dimension text boxes, which are
            // placed 20 px and 40 px before the drawing origin. The right and bottom sides keep 15
            // px.
            int xInit = 55;
            int yInit = 55;
            int pad = 15;
            int pad2 = 15;
            int wMax = panelStruct.Width - xInit - pad;
            int hMax = panelStruct.Height - yInit - pad2;
            double ratio;
            int x0;
            int y0;

            // ratio is model units per pixel, taken from whichever side limits the fit, and the
            // other side is centred. Example: wMax 400, hMax 200, width 10, height 10 gives 40 >
            // 20, so ratio = 0.05 and y0 = 200 - 100 + 55 = 155. Here y0 is built from width
            // values and x0 from height values, matching the (y0, x0) order passed to GCoffrage.
            if ((wMax / cep.width) > (hMax / cep.height))
            {
                ratio = cep.height / hMax;
                x0 = xInit;
                y0 = (int)((wMax / 2.0) - (cep.width / (ratio * 2))) + yInit;
            }
            else
            {
                ratio = cep.width / wMax;
                x0 = (int)((hMax / 2.0) - (cep.height / (ratio * 2))) + xInit;
                y0 = yInit;
            }

            // Pen width shrinks as pixels per unit grow; with ratio 0.05 it is 1 / 2.5 = 0.4.
            float p = (1.0f / (50 * (float)ratio));
            pMaille = new Pen(Brushes.Black, p);
            pLiaison = new Pen(Brushes.LightBlue, p);
            pMur = new Pen(Brushes.Red, p);
            GCoffrage s = new GCoffrage(y0, x0, (int)(cep.width / ratio), (int)(cep.height / ratio), pMur);
            this.lGraphControl.Add(s);

            // Shifts the drawing so the smaller getWidthStruct/getHeightStruct area is centred
            // inside the outline. Example: width 10, structure 8, ratio 0.05 gives a 20 px offset.
            int decX = x0 + (int)System.Math.Round((((cep.width - width) / 2) / ratio));
            int decY = y0 + (int)System.Math.Round((((cep.height - height) / 2) / ratio));

            // Cells are added before beams, so the beams paint over them.
            addT(ratio, x0, y0, decX, decY);
            addPP(ratio, decX, decY);
            addPS(ratio, decX, decY);

            this.panelStruct.ResumeLayout();
            this.panelStruct.Refresh();
        }

        /// <summary>
        /// The outer loop walks listWidth and advances y by each entry's pixel size. The inner loop
        /// walks listHeight and advances x. A cell is queued only when both entries are IsStruct,
        /// though positions still advance for the others. Text boxes label every listWidth entry,
        /// and label the listHeight entries on the first outer pass only.
        /// </summary>
        private void addT(double ratio, int x0, int y0, int xInit, int yInit)
        {
            ListMailleCalcul lmcp = cep.listWidth;
            ListMailleCalcul lmct = cep.listHeight;
            int y = yInit;
            for (int i = 0; i < lmcp.Count; i++)
            {
                int width = (int)System.Math.Round(lmcp[i].Dim / ratio);
                // The left edge y + width/2 - 20 centres the 40 px box on the span of entry i.
                addTextBox(y + (width / 2) - 20, x0 - 20, 40, 20, lmcp[i].Dim);

                int x = xInit;
                for (int j = 0; j < lmct.Count; j++)
                {
                    int height = (int)(lmct[j].Dim / ratio);
                    if (i == 0)
                        addTextBox(y0 - 40, x + (height / 2) - 10, 40, 20, lmct[j].Dim);

                    if (lmct[j].IsStruct && lmcp[i].IsStruct)
                    {
                        Pen pen = (lmct[j].IsStruct && lmcp[i].IsStruct ? pMaille : pLiaison);
                        GMaille m = new GMaille(y, x, width, height, pen, Brushes.Black);
                        this.lGraphControl.Add(m);
                    }
                    x += height;
                }
                y += width;
            }
        }

        /// <summary>
        /// Each beam uses getNbApp() - 1 consecutive listHeight entries, and the index carries over
        /// between beams. Example: nbApp 3 sums two entries, and the next beam starts two entries
        /// further. The sum of those counts must not exceed listHeight.Count.
        /// </summary>
        private void addPP(double ratio, int xInit, int yInit)
        {
            ListMailleCalcul lmcp = cep.listWidth;
            ListMailleCalcul lmct = cep.listHeight;
            List<Poutrelle> lpp = cep.listPP;

            bool b2 = false;

            int index = 0;
            int pad = 0;

            int x = xInit;
            foreach (Poutrelle p in cep.listPP)
            {
                int nbApp = p.getNbApp();

                //calcul de la longueur de la poutrelle
                double lTot = 0;
                for (int i = 0; i < nbApp - 1; i++)
                {
                    lTot += lmct[index].Dim;
                    index++;
                }

                int length = (int)System.Math.Round(lTot / ratio);
                int r = 0;
                // The drawn length r comes from DPoutrelle.Dimension when present, otherwise from
                // the span.
                if (p.DPoutrelle != null)
                    r = (int)System.Math.Round(p.DPoutrelle.Dimension / ratio);
                else
                    r = length;

                // Centres any overhang, for example r 120 and span 100 give decL 10. The first
                // beam instead starts flush at x. The last beam uses r - length so that its end
                // lines up with the end of its span.
                int decL = (r - length) / 2;

                // Example: Largeur 20, ratio 0.05 gives 0.2 / 0.05 = 4 px.
                int widthP = (int)System.Math.Round((((double)p.TypePoutrelle.Largeur / 100) / ratio));
                if (p == cep.listPP[0])
                    decL = pad;
                else if (p == cep.listPP[cep.listPP.Count - 1])
                    decL = r - length - pad;

                int y = yInit;
                // Runs once, placing the beam at the first listWidth row.
                for (int i = 0; i < 1; i++)
                {
                    int w = (int)System.Math.Round(lmcp[i].Dim / ratio);
                    int yPoutre = y;
                    // b2 alternates per beam, so every second beam is shifted by its own width to
                    // the other side of the line.
                    if (b2)
                        yPoutre -= (int)widthP;
                    GPoutrelle gp = new GPoutrelle(yPoutre, x - decL, widthP, r, (p == cep.PP_Max) ? Brushes.BurlyWood : Brushes.Gray, 0);
                    this.lGraphControl.Add(gp);
                    y += w;
                }
                x += length;
                b2 = !b2;
            }
        }

        /// <summary>
        /// Mirrors addPP over listWidth with the rectangle's orientation swapped. Each beam is
        /// drawn twice, res pixels apart. Example: e 2 and ratio 0.05 give res 40. A vertical
        /// dimension marked "e" spanning res is added 50 px before the start.
        /// </summary>
        private void addPS(double ratio, int xInit, int yInit)
        {
            ListMailleCalcul lmcp = cep.listWidth;
            List<Poutrelle> lps = cep.listPS;

            int res = (int)System.Math.Round(e / ratio);
            bool b2 = false;

            int index = 0;
            int pad = 0;

            int x = yInit;
            foreach (Poutrelle p in cep.listPS)
            {
                int nbApp = p.getNbApp();

                //calcul de la longueur de la poutrelle
                double lTot = 0;
                for (int i = 0; i < nbApp - 1; i++)
                {
                    lTot += lmcp[index].Dim;
                    index++;
                }

                int length = (int)System.Math.Round(lTot / ratio);
                int r = 0;
                if (p.DPoutrelle != null)
                    r = (int)System.Math.Round(p.DPoutrelle.Dimension / ratio);
                else
                    r = length;

                int decL = (r - length) / 2;

                int widthP = (int)System.Math.Round((((double)p.TypePoutrelle.Largeur / 100) / ratio));
                if (p == cep.listPS[0])
                    decL = pad;
                else if (p == cep.listPS[cep.listPS.Count - 1])
                    decL = r - length - pad;

                int y = xInit;
                for (int i = 0; i < 2; i++)
                {
                    int yPoutre = y;

                    if (b2)
                        yPoutre -= (int)widthP;

                    GPoutrelle gp = new GPoutrelle(x - decL, yPoutre, r, widthP, (p == cep.PS_Max) ? Brushes.Violet : Brushes.Gray, 0);
                    this.lGraphControl.Add(gp);
                    y += res;
                }
                x += length;
                b2 = !b2;
            }
            addCotationHeight(yInit - 50, xInit, 10, res, "e");
        }

        private void addCotationWidth(int x, int y, int width, int height, string text)
        {

            GCotation gc = new GCotation(x, y, width, height, Pens.Black, text, false);
            this.lGraphControl.Add(gc);
        }

        private void addCotationHeight(int x, int y, int width, int height, string text)
        {
            GCotation gc = new GCotation(x, y, width, height, Pens.Black, text, true);
            this.lGraphControl.Add(gc);
        }

        private void addText(int x, int y, int width, int height, double rangeeSize)
        {
            // "N2" gives two decimals with culture-dependent separators, so 1.5 becomes "1.50".
            GText gt = new GText(x, y, width, height, Brushes.Black, rangeeSize.ToString("N2"), 16);
            this.lGraphControl.Add(gt);
        }

        private void addTextBox(int x, int y, int width, int height, double rangeeSize)
        {
            // No handler is attached, so editing a box changes nothing in the CEP.
            TextBox tb = new TextBox();

            tb.Left = x;
            tb.Top = y;
            tb.Width = width;
            tb.Height = height;
            tb.Text = rangeeSize.ToString("N2");
            this.ltb.Add(tb);
            this.panelStruct.Controls.Add(tb);
        }

        private void clearTextBox()
        {
            foreach (TextBox tb in this.ltb)
            {
                this.panelStruct.Controls.Remove(tb);
                tb.Dispose();
            }
            this.ltb.Clear();
        }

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
            this.panelStruct = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // panelStruct
            // 
            this.panelStruct.BackColor = System.Drawing.Color.White;
            this.panelStruct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panelStruct.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelStruct.Location = new System.Drawing.Point(0, 0);
            this.panelStruct.Name = "panelStruct";
            this.panelStruct.Size = new System.Drawing.Size(150, 150);
            this.panelStruct.TabIndex = 0;
            this.panelStruct.Paint += new System.Windows.Forms.PaintEventHandler(this.panelStruct_Paint);
            this.panelStruct.MouseClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseClick);
            this.panelStruct.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseDoubleClick);
            this.panelStruct.Resize += new System.EventHandler(this.panelStruct_Resize);
            // 
            // UC_PanelStruct
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panelStruct);
            this.Name = "UC_PanelStruct";
            this.ResumeLayout(false);
        }
    }
}
