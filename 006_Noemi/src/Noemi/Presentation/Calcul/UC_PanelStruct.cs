/*
 * Draws a scaled plan of the structure held by a CEP object onto a docked panel, with an editable
 * TextBox for each mesh dimension. initCep stores the CEP, and updatePanel uses it to rebuild a
 * list of drawables: the formwork outline, the meshes, the primary joists, the secondary joists
 * and a dimension mark. The Paint handler then draws that list in order. Until initCep has been
 * called, updatePanel only clears the panel. A resize only starts a 100 ms timer, and its Tick
 * runs the rebuild. Each rebuild replaces the three static pens and passes them to the drawables
 * it creates.
 */
using Noemi.Metier.Calcul;
using Noemi.Presentation.Calcul.Graph;
using Noemi.Presentation.TaldaNor;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public partial class UC_PanelStruct : UserControl
    {
        /// <summary>
        /// Drawables in paint order, emptied and refilled by updatePanel.
        /// </summary>
        private List<IGraphControl> lGraphControl = new List<IGraphControl>();
        private Timer timerResize;
        public static Pen pMaille;
        public static Pen pLiaison;
        public static Pen pMur;

        /// <summary>
        /// Spacing between the two lines of each secondary joist, in model units, copied from
        /// cep.cp.Entraxe_m. addPS converts it to pixels with ratio.
        /// </summary>
        public double e;
        public int nbFilPs;

        /// <summary>
        /// TextBoxes created by addTextBox, kept so that clearTextBox can remove and dispose them
        /// before each rebuild.
        /// </summary>
        List<TextBox> ltb;

        CEP cep;

        public UC_PanelStruct()
        {
            InitializeComponent();
            timerResize = new Timer();
            timerResize.Interval = 100;
            timerResize.Tick += new EventHandler(timerResize_Tick);
            ltb = new List<TextBox>();
        }
        public void initCep(CEP cep)
        {
            // Values are copied only when this runs, so later changes to cep.cp.Entraxe_m are not
            // picked up until initCep is called again.
            this.cep = cep;
            e = cep.cp.Entraxe_m;
            nbFilPs = cep.getNbFilePoutrelleS();
        }

        private void panelStruct_Paint(object sender, PaintEventArgs e)
        {
            try
            {
                Graphics g = e.Graphics;
                // Items are drawn in list order, so later items paint over earlier ones.
                foreach (IGraphControl graph in lGraphControl)
                {
                    graph.draw(g);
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
            // Rather than rebuilding on every Resize event, this starts the timer and leaves the
            // rebuild to its Tick.
            timerResize.Start();
        }
        private void timerResize_Tick(object sender, EventArgs e)
        {
            // Stopping first makes each started timer produce a single rebuild.
            timerResize.Stop();
            updatePanel();
        }
        public void updatePanel()
        {
            // Clearing runs before the null check, so a control without a CEP shows an empty
            // panel.
            clearTextBox();
            lGraphControl.Clear();
            if (cep == null)
            {
                return;
            }
            panelStruct.SuspendLayout();

            //   Calcul du ratio
            double heightStruct = cep.getWidthStruct;
            double widthStruct = cep.getHeightStruct;

            // The left and top margins leave room for the dimension TextBoxes placed beside and
            // above the plan.
            int widthMargin = 55;
            int heightMargin = 55;

            int widthMarginRight = 15;
            int heightMarginBottom = 15;

            int widthPanel = panelStruct.Width - widthMargin - widthMarginRight;
            int heightPanel = panelStruct.Height - heightMargin - heightMarginBottom;

            double ratio;
            int x0;
            int y0;
            // ratio is model units per pixel, taken from the direction that limits the fit, and
            // the other axis is centred. Example: with usable sizes 200×100 and cep.width =
            // cep.height = 10, 20 > 10, so ratio = 10/100 = 0.1; x0 = 55 and y0 = (200/2 − 10/0.2)
            // + 55 = 105.
            if ((widthPanel / cep.width) > (heightPanel / cep.height))
            {
                ratio = cep.height / heightPanel;
                x0 = widthMargin;
                y0 = (int)(widthPanel / 2d - (cep.width / (ratio * 2))) + heightMargin;
            }
            else
            {
                ratio = cep.width / widthPanel;
                x0 = (int)(heightPanel / 2d - (cep.height / (ratio * 2))) + widthMargin;
                y0 = heightMargin;
            }

            // Pen width shrinks as the scale grows; for example, ratio 0.1 gives 1/(50×0.1) = 0.2
            // px.
            float widthPen = 1f / (50f * (float)ratio);
            pMaille = new Pen(Brushes.Black, widthPen);
            pLiaison = new Pen(Brushes.LightBlue, widthPen);
            pMur = new Pen(Brushes.Red, widthPen);
            GCoffrage graph = new GCoffrage(y0, x0, (int)(cep.width / ratio), (int)(cep.height / ratio), pMur);
            lGraphControl.Add(graph);

            // Offsets the structure so it sits centred inside the formwork rectangle. Example: a
            // difference of 2 model units at ratio 0.1 gives an offset of 10 px.
            int xInit = x0 + (int)Math.Round((cep.width - heightStruct) / 2 / ratio);
            int yInit = y0 + (int)Math.Round((cep.height - widthStruct) / 2 / ratio);

            // The call order fixes the paint order, so the meshes are drawn first and the
            // secondary joists end up on top.
            addT(ratio, x0, y0, xInit, yInit);
            addPP(ratio, xInit, yInit);
            addPS(ratio, xInit, yInit);

            panelStruct.ResumeLayout();
            panelStruct.Refresh();
        }
        /// <summary>
        /// Walks the widthList rows, advancing yy by each row's size, and the heightList columns,
        /// advancing xx. It adds one label per row, one label per column, and a GMaille for each
        /// cell whose row and column are both structural.
        /// </summary>
        private void addT(double ratio, int x0, int y0, int xInit, int yInit)
        {
            ListMailleCalcul widthList = cep.listWidth;
            ListMailleCalcul heightList = cep.listHeight;


            int yy = yInit;
            for (int i = 0; i < widthList.Count; i++)
            {
                int widthPart = (int)Math.Round(widthList[i].Dim / ratio);
                addTextBox(yy + widthPart / 2 - 20, x0 - 20, 40, 20, widthList[i].Dim);

                int xx = xInit;
                for (int j = 0; j < heightList.Count; j++)
                {
                    int heightPart = (int)(heightList[j].Dim / ratio);
                    
                    
                    // Column labels are added only while the first row is processed, so each
                    // column is labelled once.
                    if (i == 0)
                    {
                        addTextBox(y0 - 40, xx + heightPart / 2 - 10, 40, 20, heightList[j].Dim);
                    }
                    if (heightList[j].IsStruct && widthList[i].IsStruct)
                    {
                        Pen p;
                        if (heightList[j].IsStruct && widthList[i].IsStruct)
                        {
                            p = pMaille;
                        }
                        else
                        {
                            p = pLiaison;
                        }

                        GMaille graph = new GMaille(yy, xx, widthPart, heightPart, p, Brushes.Black);
                        lGraphControl.Add(graph);
                    }
                    xx = xx + heightPart;
                }
                yy += widthPart;
            }
        }
        /// <summary>
        /// Each primary joist spans nbApp − 1 consecutive heightList entries. The index ii carries
        /// over between joists, so they consume successive entries; for example, nbApp values 3 and
        /// 2 use entries 0–1 and then 2. heightList must hold at least the sum of those counts.
        /// </summary>
        private void addPP(double ratio, int xInit, int yInit)
        {
            ListMailleCalcul widthList = cep.listWidth;
            ListMailleCalcul heightList = cep.listHeight;
            List<Poutrelle> ppList = cep.listPP;

            bool shift = false;

            int ii = 0;
            int margin = 0;

            int xx = xInit;
            foreach (Poutrelle pp in cep.listPP)
            {
                int nbApp = pp.getNbApp();
                double length = 0;
                for (int j = 0; j < nbApp - 1; j++)
                {
                    length += heightList[ii].Dim;
                    ii++;
                }
                int lengthPart = (int)Math.Round(length / ratio);

                int widthPart = 0;
                // Without a DPoutrelle, the drawn length equals the summed span length.
                if (pp.DPoutrelle != null)
                {
                    widthPart = (int)Math.Round(pp.DPoutrelle.Dimension / ratio);
                }
                else
                {
                    widthPart = lengthPart;
                }

                int marginCourante = (widthPart - lengthPart) / 2;
                // Drawing thickness comes from TypePoutrelle.Largeur divided by 100 and then
                // scaled by ratio.
                int pas = (int)Math.Round(pp.TypePoutrelle.Largeur / 100d / ratio);

                // The first joist is drawn with a margin of 0, the last with widthPart −
                // lengthPart, and any others are centred on their span.
                if (pp == cep.listPP[0])
                {
                    marginCourante = margin;
                }
                else if (pp == cep.listPP[cep.listPP.Count - 1])
                {
                    marginCourante = widthPart - lengthPart - margin;
                }
                int yy = yInit;
                for (int j = 0; j < 1; j++)
                {
                    int heightPart = (int)Math.Round(widthList[j].Dim / ratio);

                    int yyCourant = yy;
                    // Every second joist is pulled back by its own thickness, so that neighbouring
                    // joists are drawn alternately on each side of the reference line.
                    if (shift)
                    {
                        yyCourant -= pas;
                    }
                    GPoutrelle graph = new GPoutrelle(yyCourant, xx - marginCourante, pas, widthPart,
                        pp == cep.PP_Max ? Brushes.BurlyWood : Brushes.Gray, 0);
                    lGraphControl.Add(graph);
                    yy += heightPart;
                }
                xx += lengthPart;
                shift = !shift;
            }
        }
        /// <summary>
        /// Mirrors addPP on the other axis, consuming widthList entries. Each secondary joist is
        /// drawn as two parallel rectangles pas pixels apart; for example, e = 0.6 at ratio 0.01
        /// gives 60 px.
        /// </summary>
        private void addPS(double ratio, int xInit, int yInit)
        {
            ListMailleCalcul widthList = cep.listWidth;
            List<Poutrelle> psList = cep.listPS;

            int pas = (int)Math.Round(e / ratio);

            bool shift = false;

            int ii = 0;
            int margin = 0;

            int yy = yInit;
            foreach (Poutrelle ps in cep.listPS)
            {
                int nbApp = ps.getNbApp();
                double length = 0;
                for (int j = 0; j < nbApp - 1; j++)
                {
                    length += widthList[ii].Dim;
                    ii++;
                }
                int lengthPart = (int)Math.Round(length / ratio);

                int widthPart = 0;
                if (ps.DPoutrelle != null)
                {
                    widthPart = (int)Math.Round(ps.DPoutrelle.Dimension / ratio);
                }
                else
                {
                    widthPart = lengthPart;
                }

                int marginCourante = (widthPart - lengthPart) / 2;
                int pas2 = (int)Math.Round(ps.TypePoutrelle.Largeur / 100d / ratio);

                if (ps == cep.listPS[0])
                {
                    marginCourante = margin;
                }
                else if (ps == cep.listPS[cep.listPS.Count - 1])
                {
                    marginCourante = widthPart - lengthPart - margin;
                }
                int xx = xInit;
                for (int k = 0; k < 2; k++)
                {
                    int xxCourant = xx;
                    if (shift)
                    {
                        xxCourant -= pas2;
                    }
                    GPoutrelle graph = new GPoutrelle(yy - marginCourante, xxCourant, widthPart, pas2,
                        ps == cep.PS_Max ? Brushes.Violet : Brushes.Gray, 0);
                    lGraphControl.Add(graph);
                    xx += pas;
                }
                yy += lengthPart;
                shift = !shift;
            }
            // Adds a vertical dimension mark labelled "e", 50 px before yInit, whose height equals
            // the joist-line spacing.
            addCotationHeight(yInit - 50, xInit, 10, pas, "e");
        }
        private void addCotationWidth(int x, int y, int width, int height, string text)
        {
            GCotation graph = new GCotation(x, y, width, height, Pens.Black, text, false);
            lGraphControl.Add(graph);
        }
        private void addCotationHeight(int x, int y, int width, int height, string text)
        {
            GCotation graph = new GCotation(x, y, width, height, Pens.Black, text, true);
            lGraphControl.Add(graph);
        }
        private void addText(int x, int y, int width, int height, double rangeeSize)
        {
            // Formats the value with two decimals in the current culture.
            GText graph = new GText(x, y, width, height, Brushes.Black, rangeeSize.ToString("N2"), 16);
            lGraphControl.Add(graph);
        }
        /// <summary>
        /// Formats with "N2" in the current culture, so 2.5 shows as "2.50" under en-US and "2,50"
        /// under fr-FR. Each box is recorded in ltb so the next rebuild can dispose it.
        /// </summary>
        private void addTextBox(int x, int y, int width, int height, double rangeeSize)
        {
            TextBox tb = new TextBox();
            tb.Left = x;
            tb.Top = y;
            tb.Width = width;
            tb.Height = height;
            tb.Text = rangeeSize.ToString("N2");
            ltb.Add(tb);
            panelStruct.Controls.Add(tb);
        }
        private void clearTextBox()
        {
            foreach (TextBox tb in ltb)
            {
                // Each box is removed from the panel before it is disposed, and the list is then
                // emptied so no disposed box is reused.
                panelStruct.Controls.Remove(tb);
                tb.Dispose();
            }
            ltb.Clear();
        }
    }
}
