/*
 * Draws a beam schematic on canvaDessin from the IDessinPoutrelle data: a thick horizontal line
 * for the beam, triangles for supports (black for active ones, white outlined for removed ones),
 * and red arrows for either point loads or a row of small arrows under a bar for a distributed
 * load. dessiner rebuilds the whole drawing on each call: it recreates the helper objects, clears
 * the canvas, derives a pixels-per-unit ratio and converts every real coordinate with it. Once a
 * first drawing exists, size changes start a zero-interval timer whose tick redraws at the new
 * size. GetBitmapCanva renders the current canvas into a GDI+ bitmap.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using System.Collections.Generic;
using System.Windows.Threading;


namespace ALRERIA.Verification
{
    /// <summary>
    /// Logique d'interaction pour DessinPoutrelle.xaml
    /// </summary>
    public partial class DessinPoutrelle
    {
        // Attributs

        // Metier Poutrele
        public IDessinPoutrelle? Poutrelle { get; set; }

        // Dessin Poutrelle
        private PoutrelleDessin maPoutrelle;

        /// <summary>
        /// Zero-interval one-shot timer: SizeChanged only starts it and the tick stops it before
        /// drawing, so resize events raised before the dispatcher reaches the tick lead to a single
        /// redraw, run after layout has updated ActualWidth and ActualHeight.
        /// </summary>
        private DispatcherTimer dispatchTimer = new();

        // Dessin Charges
        private List<ChargeDessin> listeCharge;
        private List<ChargeRepartieDessin> listeChargeRepartie;

        // Dessin Appuis
        private List<AppuiDessin> listeAppui;

        // Constructeurs
        public DessinPoutrelle()
        {
            InitializeComponent();
            // Keeps resizing from triggering a redraw until dessiner has run once; dessiner
            // attaches this handler at its end.
            this.SizeChanged -= UserControl_SizeChanged;

            listeCharge = new List<ChargeDessin>();
            listeChargeRepartie = new List<ChargeRepartieDessin>();
            listeAppui = new List<AppuiDessin>();


            dispatchTimer.Tick += monTimer_Tick;
            dispatchTimer.Interval = new TimeSpan(0, 0, 0);
        }

        private void monTimer_Tick(object? sender,EventArgs e)
        {
            dispatchTimer.Stop();
            dessiner();
        }

        // réaction au redimensionnement du canva
        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            dispatchTimer.Start();
        }


        /// <summary>
        /// Forces a layout pass so ActualWidth and ActualHeight are current, then renders the
        /// canvas at that pixel size, encodes it as PNG in memory and loads it back as a
        /// System.Drawing.Bitmap; the caller owns the returned bitmap and should dispose it.
        /// </summary>
        public System.Drawing.Bitmap GetBitmapCanva()
        {
            canvaDessin.UpdateLayout();
            // Code qui prend une capture du canvas avant son effacement
            //pour remplacer l'image du SVG lors du réaffichage
            RenderTargetBitmap target = new RenderTargetBitmap((int)this.canvaDessin.ActualWidth, (int)this.canvaDessin.ActualHeight, 0, 0, PixelFormats.Pbgra32);
            target.Render(this.canvaDessin);
            CroppedBitmap cropbitmap = new CroppedBitmap(target, new Int32Rect(0, 0, (int)this.canvaDessin.ActualWidth, (int)this.canvaDessin.ActualHeight));
            BitmapEncoder encoder = new PngBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(cropbitmap));

            using (Stream stream = new MemoryStream())
            {
                encoder.Save(stream);
                stream.Position = 0;
                using (System.Drawing.Bitmap source = new System.Drawing.Bitmap(stream))
                {
                    // GDI+ needs the stream of a stream-loaded bitmap to stay open, so a copy is
                    // returned that stays valid after the stream and the source bitmap are
                    // disposed here.
                    return new System.Drawing.Bitmap(source);
                }
            }
        }

        /// <summary>
        /// Does nothing until Poutrelle is set. Order matters: the beam ends must be computed
        /// before supports and loads, since every other shape is placed relative to
        /// maPoutrelle.pointGauche.
        /// </summary>
        public void dessiner()
        {
            if (Poutrelle == null)
            {
                return;
            }

            initPoutrelle(Poutrelle);
            initListeAppuis(Poutrelle);

            // Pixels per real length unit. For example, a canvas width of 800 gives a drawn length
            // of 600; with a total length of 5 the ratio is 120, so a support at 2.5 lands at 100
            // + 300 = 400 px.
            double ratio = maPoutrelle.longueurDessin / maPoutrelle.longueurReel;

            //calcul des points
            canvaDessin.Children.Clear();
            calculerPointsPoutrelle();
            tracerPoutrelle();

            foreach (AppuiDessin appui in listeAppui)
            {
                calculerPointsAppui(appui, ratio);
                tracerAppui(appui);
            }

            // Only the first row of Reparties is read. A zero in column 0 means the point loads
            // from Ponctuelles are drawn; otherwise a distributed load is drawn from the position
            // in column 1 to the one in column 2, and no point loads are drawn.
            if (Poutrelle.Reparties[0, 0] == 0)
            {
                initListeCharges(Poutrelle);
                foreach (ChargeDessin charge in listeCharge)
                {
                    calculerPointsCharge(charge, ratio);
                    tracerCharge(charge);
                }
            }
            else
            {
                // The pixel span is split into 20 px steps, and the leftover pixels are shared
                // among the gaps so the last arrow ends exactly on the end position. E.g. a span
                // of 250 px gives 13 arrows, remainder 10 and a gap of 20 + 10/12 ≈ 20.83 px. A
                // span under 20 px gives one arrow, and the gap goes unused.
                int nbChargesReparties = calculerNombreChargesReparties(Poutrelle.Reparties[0, 1], Poutrelle.Reparties[0, 2], ratio);
                double ecart = calculerEcartChargesReparties(Poutrelle.Reparties[0, 1], Poutrelle.Reparties[0, 2], ratio);
                initListeChargesReparties(nbChargesReparties, Poutrelle.Reparties[0, 1], ratio, ecart / (nbChargesReparties - 1));
                foreach (ChargeRepartieDessin chargeRepartie in listeChargeRepartie)
                {
                    calculerPointsChargeRepartie(chargeRepartie);
                    tracerChargeRepartie(chargeRepartie);
                }
                // Must run after the arrows' points are computed, as it reads the first arrow's
                // pointBarre.
                calculerPointsBarreChargeRepartie();
            }

            // Attribut lui même le sizechange pour redimensionnmeent canvas
            this.SizeChanged += UserControl_SizeChanged;
        }


        /// <summary>
        /// Removes the drawing only; the helper lists and the resize subscription are kept, so a
        /// later resize draws again.
        /// </summary>
        public void Clear()
        {
            canvaDessin.Children.Clear();
        }

        private void initPoutrelle(IDessinPoutrelle poutrelleMat)
        {
            maPoutrelle = null;
            // Drawn length is 6/8 of the canvas width, matching the beam ends placed at 1/8 and
            // 7/8 by calculerPointsPoutrelle; DTotal is narrowed to float.
            maPoutrelle = new PoutrelleDessin(canvaDessin.ActualWidth / 8 * 6, (float)poutrelleMat.DTotal);
        }

        private void initListeAppuis(IDessinPoutrelle poutrelleMat)
        {
            // The list is rebuilt on each draw, so supports from an earlier drawing never linger.
            listeAppui.Clear();

            for (int i = 0; i < poutrelleMat.Coordonnees.Count(); i++)
            {
                float coord = (float)Math.Round(poutrelleMat.Coordonnees[i], 2);
                listeAppui.Add(new AppuiDessin(coord));
            }
            double[] _listeAppuisSupprimes = poutrelleMat.getListeAppuisSupprimes();
            for (int i = 0; i < _listeAppuisSupprimes.Count(); i++)
            {
                float coord = (float)Math.Round(_listeAppuisSupprimes[i], 2);
                listeAppui.Add(new AppuiDessin(coord, true));
            }

            // Sorting merges active and removed supports by position so that R1, R2, ... number
            // them left to right across both kinds; OrderBy is stable, so at equal positions
            // active supports come before removed ones.
            listeAppui = listeAppui.OrderBy(o => o.coord).ToList();

            for (int i = 0; i < listeAppui.Count(); i++)
            {
                listeAppui[i].nomAppui = "R" + (i + 1).ToString();
            }
        }

        private void initListeCharges(IDessinPoutrelle poutrelleMat)
        {
            listeCharge.Clear();

            for (int i = 0; i < poutrelleMat.Ponctuelles.GetLength(0); i++)
            {
                int j = i + 1;
                // Column 1 of each Ponctuelles row is the load position; the names F1, F2, ...
                // follow row order, not position.
                float coord = (float)Math.Round(poutrelleMat.Ponctuelles[i, 1], 2);

                listeCharge.Add(new ChargeDessin(coord, "F" + j.ToString()));
            }
        }

        private int calculerNombreChargesReparties(double coord1, double coord2, double ratio)
        {
            // Number of whole 20 px steps in the drawn span plus one, truncated toward zero; e.g.
            // a span of 240 px gives 13.
            return (int)((coord2 - coord1) * ratio / 20) + 1;
        }

        private double calculerEcartChargesReparties(double coord1, double coord2, double ratio)
        {
            // Pixels left over after the whole 20 px steps; e.g. 250 px leaves 10.
            return ((coord2 - coord1) * ratio) % 20;
        }

        private void initListeChargesReparties(int nbChargesReparties, double coord1, double ratio, double ecart)
        {
            listeChargeRepartie.Clear();

            // The first arrow tip sits on the beam at the start position; ecart here is already
            // the extra per gap, divided by the number of gaps.
            double x = maPoutrelle.pointGauche.X + coord1 * ratio;
            double y = maPoutrelle.pointGauche.Y;

            for (int i = 0; i < nbChargesReparties; i++)
            {
                ChargeRepartieDessin cr = new ChargeRepartieDessin(x, y);
                listeChargeRepartie.Add(cr);

                // The step between arrows is 20 px plus the share of the leftover; the increment
                // made after the last arrow is never used.
                x = x + ecart + 20;
            }
        }

        private void calculerPointsPoutrelle()
        {
            // Canvas coordinates grow downward; the beam sits at mid-height between 1/8 and 7/8 of
            // the width, and its end ticks reach 50 px below it.
            maPoutrelle.pointGauche.X = canvaDessin.ActualWidth / 8;
            maPoutrelle.pointGauche.Y = canvaDessin.ActualHeight / 2;

            maPoutrelle.pointDroite.X = canvaDessin.ActualWidth / 8 * 7;
            maPoutrelle.pointDroite.Y = maPoutrelle.pointGauche.Y;

            maPoutrelle.pointBarreGauche.X = maPoutrelle.pointGauche.X;
            maPoutrelle.pointBarreGauche.Y = maPoutrelle.pointGauche.Y + 50;

            maPoutrelle.pointBarreDroite.X = maPoutrelle.pointDroite.X;
            maPoutrelle.pointBarreDroite.Y = maPoutrelle.pointGauche.Y + 50;

        }

        /// <summary>
        /// The beam is a 4 px line drawn first, so supports and loads added later appear on top of
        /// it.
        /// </summary>
        private void tracerPoutrelle()
        {
            Line ligne = new Line();
            ligne.X1 = maPoutrelle.pointGauche.X;
            ligne.Y1 = maPoutrelle.pointGauche.Y;
            ligne.X2 = maPoutrelle.pointDroite.X;
            ligne.Y2 = maPoutrelle.pointDroite.Y;
            ligne.StrokeThickness = 4;
            ligne.Stroke = System.Windows.Media.Brushes.Black;
            canvaDessin.Children.Add(ligne);

            Line barreGauche = new Line();
            barreGauche.X1 = maPoutrelle.pointBarreGauche.X;
            barreGauche.Y1 = maPoutrelle.pointGauche.Y;
            barreGauche.X2 = maPoutrelle.pointBarreGauche.X;
            barreGauche.Y2 = maPoutrelle.pointBarreGauche.Y;
            barreGauche.StrokeThickness = 1;
            barreGauche.Stroke = System.Windows.Media.Brushes.Black;
            canvaDessin.Children.Add(barreGauche);

            Line barreDroite = new Line();
            barreDroite.X1 = maPoutrelle.pointBarreDroite.X;
            barreDroite.Y1 = maPoutrelle.pointDroite.Y;
            barreDroite.X2 = maPoutrelle.pointBarreDroite.X;
            barreDroite.Y2 = maPoutrelle.pointBarreDroite.Y;
            barreDroite.StrokeThickness = 1;
            barreDroite.Stroke = System.Windows.Media.Brushes.Black;
            canvaDessin.Children.Add(barreDroite);

            TextBlock txtCoordGauche = new TextBlock();
            txtCoordGauche.Text = "0";
            Canvas.SetLeft(txtCoordGauche, maPoutrelle.pointGauche.X);
            Canvas.SetTop(txtCoordGauche, maPoutrelle.pointGauche.Y + 75);
            txtCoordGauche.FontSize = 20;
            canvaDessin.Children.Add(txtCoordGauche);

            TextBlock txtCoordDroite = new TextBlock();
            // The right end label shows the real total length with two decimals in the current
            // culture; both end labels sit 75 px below the beam.
            txtCoordDroite.Text = maPoutrelle.longueurReel.ToString("N2");
            Canvas.SetLeft(txtCoordDroite, maPoutrelle.pointDroite.X - 5);
            Canvas.SetTop(txtCoordDroite, maPoutrelle.pointDroite.Y + 75);
            txtCoordDroite.FontSize = 20;
            canvaDessin.Children.Add(txtCoordDroite);
        }

        private void calculerPointsAppui(AppuiDessin monAppui, double ratio)
        {
            //Les points sont calculés dans le repère du canvas donc y vers le bas

            double coordDessinX = monAppui.coord * ratio;

            // The support triangle is 30 px wide and 25 px tall with its apex on the beam; its
            // tick runs down to the same 50 px level as the beam's end ticks.
            monAppui.pointGauche.X = maPoutrelle.pointGauche.X + coordDessinX - 15;
            monAppui.pointGauche.Y = maPoutrelle.pointGauche.Y + 25;

            monAppui.pointDroite.X = maPoutrelle.pointGauche.X + coordDessinX + 15;
            monAppui.pointDroite.Y = maPoutrelle.pointGauche.Y + 25;

            monAppui.pointHaut.X = maPoutrelle.pointGauche.X + coordDessinX;
            monAppui.pointHaut.Y = maPoutrelle.pointGauche.Y;

            monAppui.pointBarre.X = maPoutrelle.pointGauche.X + coordDessinX;
            monAppui.pointBarre.Y = maPoutrelle.pointGauche.Y + 50;
        }

        private void tracerAppui(AppuiDessin monAppui)
        {
            PointCollection myPointCollection = new PointCollection();
            myPointCollection.Add(monAppui.pointGauche);
            myPointCollection.Add(monAppui.pointDroite);
            myPointCollection.Add(monAppui.pointHaut);

            Polygon polygone = new Polygon();
            polygone.Points = myPointCollection;

            // Removed supports are still drawn and numbered, as white triangles with a black
            // outline.
            if (monAppui.isSupprime)
            {
                polygone.Fill = System.Windows.Media.Brushes.White;
                polygone.Stroke = System.Windows.Media.Brushes.Black;
            }
            else
            {
                polygone.Fill = System.Windows.Media.Brushes.Black;
            }
            canvaDessin.Children.Add(polygone);

            Line barre = new Line();
            barre.X1 = monAppui.pointHaut.X;
            barre.Y1 = monAppui.pointGauche.Y;
            barre.X2 = barre.X1;
            barre.Y2 = monAppui.pointBarre.Y;
            barre.StrokeThickness = 1;
            barre.Stroke = System.Windows.Media.Brushes.Black;
            canvaDessin.Children.Add(barre);

            TextBlock txtID = new TextBlock();
            txtID.Text = monAppui.nomAppui;
            // Shifting left by a fixed number of pixels per character roughly centres the label
            // under the apex; the coordinate text sits 20 px below the name.
            Canvas.SetLeft(txtID, monAppui.pointHaut.X - 5 * monAppui.nomAppui.Length);
            Canvas.SetTop(txtID, monAppui.pointBarre.Y + 5);
            txtID.FontSize = 20;
            canvaDessin.Children.Add(txtID);

            TextBlock txtCoord = new TextBlock();
            txtCoord.Text = monAppui.coordonnees;
            Canvas.SetLeft(txtCoord, monAppui.pointHaut.X - 3 * (monAppui.coordonnees.Length));
            Canvas.SetTop(txtCoord, monAppui.pointBarre.Y + 25);
            txtCoord.FontSize = 20;
            canvaDessin.Children.Add(txtCoord);
        }

        private void calculerPointsCharge(ChargeDessin maCharge, double ratio)
        {
            //Les points sont calculés dans le repère du canvas donc y vers le bas

            double coordDessinX = maCharge.coord * ratio;

            // Load arrow: a red head 15 px wide and 20 px tall whose tip touches the beam, with a
            // shaft rising 70 px above the beam; the name label goes 20 px above the shaft top.
            maCharge.pointGauche.X = maPoutrelle.pointGauche.X + coordDessinX - 7.5;
            maCharge.pointGauche.Y = maPoutrelle.pointGauche.Y - 20;

            maCharge.pointDroite.X = maPoutrelle.pointGauche.X + coordDessinX + 7.5;
            maCharge.pointDroite.Y = maPoutrelle.pointGauche.Y - 20;

            maCharge.pointBas.X = maPoutrelle.pointGauche.X + coordDessinX;
            maCharge.pointBas.Y = maPoutrelle.pointGauche.Y;

            maCharge.pointBarre.X = maCharge.pointBas.X;
            maCharge.pointBarre.Y = maCharge.pointBas.Y - 70;
        }

        private void tracerCharge(ChargeDessin maCharge)
        {
            PointCollection myPointCollection = new PointCollection();
            myPointCollection.Add(maCharge.pointGauche);
            myPointCollection.Add(maCharge.pointDroite);
            myPointCollection.Add(maCharge.pointBas);

            Polygon polygone = new Polygon();
            polygone.Points = myPointCollection;
            polygone.Fill = System.Windows.Media.Brushes.Red;
            canvaDessin.Children.Add(polygone);

            Line barre = new Line();
            barre.X1 = maCharge.pointBas.X;
            barre.Y1 = maCharge.pointBas.Y;
            barre.X2 = maCharge.pointBarre.X;
            barre.Y2 = maCharge.pointBarre.Y;
            barre.StrokeThickness = 3;
            barre.Stroke = System.Windows.Media.Brushes.Red;
            canvaDessin.Children.Add(barre);

            TextBlock txtID = new TextBlock();
            txtID.Text = maCharge.nomCharge;
            txtID.Foreground = System.Windows.Media.Brushes.Red;
            Canvas.SetLeft(txtID, maCharge.pointBarre.X - 5 * maCharge.nomCharge.Length);
            Canvas.SetTop(txtID, maCharge.pointBarre.Y - 20);
            txtID.FontSize = 20;

            canvaDessin.Children.Add(txtID);

        }

        private void calculerPointsChargeRepartie(ChargeRepartieDessin maChargeRepartie)
        {
            // Small arrow of a distributed load: a head 6 px wide and 10 px tall with its tip on
            // the beam, and a shaft up to 30 px above, where the connecting bar is drawn.
            maChargeRepartie.pointBas.X = maChargeRepartie.x;
            maChargeRepartie.pointBas.Y = maChargeRepartie.y;

            maChargeRepartie.pointGauche.X = maChargeRepartie.x - 3;
            maChargeRepartie.pointGauche.Y = maChargeRepartie.y - 10;

            maChargeRepartie.pointDroite.X = maChargeRepartie.x + 3;
            maChargeRepartie.pointDroite.Y = maChargeRepartie.y - 10;

            maChargeRepartie.pointBarre.X = maChargeRepartie.x;
            maChargeRepartie.pointBarre.Y = maChargeRepartie.y - 30;

        }

        private void tracerChargeRepartie(ChargeRepartieDessin maChargeRepartie)
        {
            PointCollection myPointCollection = new PointCollection();
            myPointCollection.Add(maChargeRepartie.pointGauche);
            myPointCollection.Add(maChargeRepartie.pointDroite);
            myPointCollection.Add(maChargeRepartie.pointBas);

            Polygon polygone = new Polygon();
            polygone.Points = myPointCollection;
            polygone.Fill = System.Windows.Media.Brushes.Red;
            canvaDessin.Children.Add(polygone);

            Line barre = new Line();
            barre.X1 = maChargeRepartie.x;
            barre.Y1 = maChargeRepartie.pointGauche.Y;
            barre.X2 = maChargeRepartie.x;
            barre.Y2 = maChargeRepartie.pointBarre.Y;
            barre.StrokeThickness = 1;
            barre.Stroke = System.Windows.Media.Brushes.Red;
            canvaDessin.Children.Add(barre);
        }
        private void calculerPointsBarreChargeRepartie()
        {
            // Joins the tops of the first and last small arrows; the list holds at least one arrow
            // here, since the count is at least one for a non-negative span.
            double x1 = listeChargeRepartie[0].x;
            double x2 = listeChargeRepartie[listeChargeRepartie.Count - 1].x;
            double y1 = (float)listeChargeRepartie[0].pointBarre.Y;

            Point pointBarre1 = new Point(x1, y1);
            Point pointBarre2 = new Point(x2, y1);

            tracerBarreChargeRepartie(pointBarre1, pointBarre2);
        }

        private void tracerBarreChargeRepartie(Point pointBarre1, Point pointBarre2)
        {
            Line barre = new Line();
            barre.X1 = pointBarre1.X;
            barre.Y1 = pointBarre1.Y;
            barre.X2 = pointBarre2.X;
            barre.Y2 = pointBarre2.Y;
            barre.StrokeThickness = 1;
            barre.Stroke = System.Windows.Media.Brushes.Red;
            canvaDessin.Children.Add(barre);
        }


        //----------------------------------------------------
        // Class internes
        //----------------------------------------------------

        // Class pour le Dessin de la poutrelle
        private class PoutrelleDessin
        {
            /// <summary>
            /// These are fields, not properties: the Point members are structs mutated in place
            /// through .X and .Y, which would not compile through a property getter.
            /// </summary>
            public double longueurDessin;
            public double longueurReel;
            public Point pointGauche;
            public Point pointDroite;
            public Point pointBarreGauche;
            public Point pointBarreDroite;

            public PoutrelleDessin(double _longueurDessin, double _longueurReel)
            {
                longueurDessin = _longueurDessin;
                longueurReel = _longueurReel;
                pointGauche = new Point(0, 0);
                pointDroite = new Point(0, 0);
            }

        }


        /// <summary>
        /// Point load marker; coord is the real position, converted to pixels by
        /// calculerPointsCharge.
        /// </summary>
        private class ChargeDessin
        {
            public String nomCharge;
            public float coord;
            public Point pointGauche;
            public Point pointDroite;
            public Point pointBas;
            public Point pointBarre;

            public ChargeDessin(float _coord, String _nomCharge)
            {
                coord = _coord;
                nomCharge = _nomCharge;
            }
        }

        /// <summary>
        /// Holds the pixel position of one arrow of a distributed load, computed in
        /// initListeChargesReparties rather than from a real coordinate.
        /// </summary>
        private class ChargeRepartieDessin
        {
            public double x;
            public double y;
            public Point pointGauche;
            public Point pointDroite;
            public Point pointBas;
            public Point pointBarre;

            public ChargeRepartieDessin(double _x, double _y)
            {
                x = _x;
                y = _y;
            }

        }

        // Class pour le Dessin des Appuis
        private class AppuiDessin
        {
            /// <summary>
            /// nomAppui is assigned after sorting, in initListeAppuis, and is read by tracerAppui
            /// for the label and its offset.
            /// </summary>
            public string nomAppui;
            public bool isSupprime;
            public double coord;
            public Point pointGauche;
            public Point pointDroite;
            public Point pointHaut;
            public Point pointBarre;

            public string coordonnees
            {
                // Two-decimal text of the position in the current culture, shown under the
                // support.
                get { return coord.ToString("N2"); }
            }

            public AppuiDessin(double _coord)
            {
                coord = _coord;
                isSupprime = false;
            }

            public AppuiDessin(double _coord, bool _isSupprime)
            {
                coord = _coord;
                isSupprime = _isSupprime;
            }
        }

    }
}
