/*
 * Draws a beam diagram on a WPF canvas from a calculation beam and can export it as a bitmap.
 * dessiner is the entry point: it builds a pixel-scaled beam model, then the supports, then either
 * point loads or one row of distributed load arrows, and draws each. Each element is first
 * positioned by a calculerPoints… method and then drawn by the matching tracer… method, so the
 * positions must be computed first. The last beam and load mode are kept in fields so that a size
 * change can redraw through a zero-interval timer. The canvas is cleared on every redraw.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace Noemi.Presentation
{
   
    public partial class DessinPoutrelle : UserControl
    {
        /// <summary>
        /// Pixel model of the beam, replaced on each draw; its left point is the origin every
        /// support and load is placed from.
        /// </summary>
        private PoutrelleDessin maPoutrelle;

        private System.Collections.Generic.List<ChargeDessin> listeCharge;
        
        private System.Collections.Generic.List<ChargeRepartieDessin> listeChargeRepartie;

        private System.Collections.Generic.List<AppuiDessin> listeAppui;

        /// <summary>
        /// True in verification mode, which draws the beam higher, names supports R1, R2… and shows
        /// the end coordinates.
        /// </summary>
        private bool isVerifEtaiement;

        private double ratioBase;

        /// <summary>
        /// Last beam passed to dessiner, kept so that monTimer_Tick can redraw it after a resize.
        /// </summary>
        private Noemi.Metier.Calcul.Poutrelle poutrelleActuelle;

        /// <summary>
        /// Delays the redraw after a resize to a later dispatcher pass, when ActualWidth and
        /// ActualHeight hold the new size.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer dispatchTimer = new System.Windows.Threading.DispatcherTimer();

        private bool isChargePonctuelle = false;

        public DessinPoutrelle(bool _isVerifEtaiement)
        {
            this.InitializeComponent();
            // Keeps the resize handler off at construction; dessiner attaches it after the first
            // drawing, so a resize can never redraw with no beam stored.
            this.SizeChanged -= new System.Windows.SizeChangedEventHandler(this.UserControl_SizeChanged);
            this.listeCharge = new System.Collections.Generic.List<ChargeDessin>();
            this.listeChargeRepartie = new System.Collections.Generic.List<ChargeRepartieDessin>();
            this.listeAppui = new System.Collections.Generic.List<AppuiDessin>();
            this.isVerifEtaiement = _isVerifEtaiement;

            this.dispatchTimer.Tick += new EventHandler(this.monTimer_Tick);
            this.dispatchTimer.Interval = new TimeSpan(0, 0, 0);

            if (this.isVerifEtaiement == true)
            {
                // Extra height for the lower labels that are only drawn in verification mode.
                this.canvaDessin.Height += 50.0;
            }
        }

        public void calculRatioBase()
        {
            // A division of doubles, so a canvas not yet laid out (height 0) gives NaN or
            // infinity, not an exception.
            this.ratioBase = (canvaDessin.ActualWidth / canvaDessin.ActualHeight);
        }

        private void monTimer_Tick(object sender, EventArgs e)
        {
            // The timer is stopped first so that one resize leads to one redraw, not one per
            // interval.
            this.dispatchTimer.Stop();
            this.dessiner(poutrelleActuelle,isChargePonctuelle);
        }

        private void UserControl_SizeChanged(object sender, System.Windows.SizeChangedEventArgs e)
        {
            this.dispatchTimer.Start();
        }

        public System.Drawing.Bitmap GetBitmapCanva()
        {
            // Forces layout so that ActualWidth and ActualHeight match what is on screen before
            // they size the bitmap.
            this.canvaDessin.UpdateLayout();

            System.Windows.Media.Imaging.RenderTargetBitmap rtb = new System.Windows.Media.Imaging.RenderTargetBitmap((int)this.canvaDessin.ActualWidth, (int)this.canvaDessin.ActualHeight, 0, 0, System.Windows.Media.PixelFormats.Pbgra32);
            rtb.Render(this.canvaDessin);
            System.Windows.Media.Imaging.CroppedBitmap cb = new System.Windows.Media.Imaging.CroppedBitmap(rtb, new Int32Rect(0, 0, (int)this.canvaDessin.ActualWidth, (int)this.canvaDessin.ActualHeight));

            System.Windows.Media.Imaging.BitmapEncoder encoder = new System.Windows.Media.Imaging.PngBitmapEncoder();
            encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(cb));
            // A GDI+ Bitmap built from a stream needs that stream for its lifetime, so the bitmap
            // read from it is copied before the stream is disposed.
            using (System.IO.Stream stream = new System.IO.MemoryStream())
            {
                encoder.Save(stream);
                using (System.Drawing.Bitmap bitmapFlux = new System.Drawing.Bitmap(stream))
                {
                    return new System.Drawing.Bitmap(bitmapFlux);
                }
            }
        }

        public void dessiner(Noemi.Metier.Calcul.Poutrelle poutrelleMat,bool _isChargePonctuelle)
        {
            // Stored before drawing so that a later resize redraws the same beam in the same mode.
            this.poutrelleActuelle = poutrelleMat;
            this.isChargePonctuelle = _isChargePonctuelle;                
           
            initPoutrelle(poutrelleMat);
            initListeAppuis(poutrelleMat);

            // Pixels per metre. For example, an 800 px wide canvas gives a drawn length of 600 px,
            // and a 6 m beam then gives 100 px per metre.
            double ratio = this.maPoutrelle.longueurDessin / this.maPoutrelle.longueurReel;
               
            // Without this, each redraw would stack new shapes on the old ones.
            this.canvaDessin.Children.Clear();
            calculerPointsPoutrelle();
            tracerPoutrelle();
            foreach(AppuiDessin o in listeAppui)
            {
                calculerPointsAppui(o,ratio);
                tracerAppui(o);
            }

            if(this.isChargePonctuelle == true)
            {
                initListeCharges(poutrelleActuelle);

                foreach(ChargeDessin o in listeCharge)
                {
                    calculerPointsCharge(o,ratio);
                    tracerCharge(o);
                }
            }
            else
            {
                // Only row 0 of Reparties is drawn, with column 1 as the start and column 2 as the
                // end in metres. For 1 m to 3.5 m at 100 px/m the span is 250 px, giving 13 arrows
                // and a remainder of 10 px. Spread over 12 gaps, that makes a step of about 20.83
                // px, so the last arrow lands exactly on the end. With a single arrow the division
                // by zero is never used, because x only moves after an arrow is added.
                int intNbChargesReparties = calculerNombreChargesReparties(poutrelleActuelle.Reparties[0, 1], poutrelleActuelle.Reparties[0, 2], ratio);
                double ecart = calculerEcartChargesReparties(poutrelleActuelle.Reparties[0, 1], poutrelleActuelle.Reparties[0, 2], ratio);
                initListeChargesReparties(intNbChargesReparties,poutrelleActuelle.Reparties[0,1],ratio,ecart / (intNbChargesReparties - 1));

                foreach(ChargeRepartieDessin o in listeChargeRepartie)
                {
                    calculerPointsChargeRepartie(o);
                    tracerChargeRepartie(o);
                }
                // Runs after the loop because it reads pointBarre of the first arrow, which
                // calculerPointsChargeRepartie sets.
                calculerPointsBarreChargeRepartie();
            }
            this.SizeChanged += new System.Windows.SizeChangedEventHandler(this.UserControl_SizeChanged);


        }

        private void initPoutrelle(Noemi.Metier.Calcul.Poutrelle poutrelleMat)
        {
            this.maPoutrelle = null;
            // The drawn length is 6/8 of the canvas width. This matches the ends that
            // calculerPointsPoutrelle places at 1/8 and 7/8.
            this.maPoutrelle = new PoutrelleDessin((this.canvaDessin.ActualWidth / 8f) * 6f,(float)poutrelleMat._d.DTotal);
        }

        private void initListeAppuis(Noemi.Metier.Calcul.Poutrelle poutrelleMat)
        {
            this.listeAppui.Clear();

            for (int i = 0; i < poutrelleMat.Coordonnees.Count(); i++)
            {
                // Coordinates are rounded to centimetres before they are drawn.
                float monCoord = (float)System.Math.Round(poutrelleMat.Coordonnees[i],2);
                this.listeAppui.Add(new AppuiDessin(monCoord));
            }

            double[] listeAppuiSupprime = poutrelleMat.getListeAppuisSupprimes();
            for (int i = 0; i < listeAppuiSupprime.Count(); i++)
            {
                float monCoord = (float)System.Math.Round(listeAppuiSupprime[i],2);
                // Removed supports are kept in the list, flagged, so tracerAppui draws them as
                // hollow triangles.
                this.listeAppui.Add(new AppuiDessin(monCoord,true));
            }

            // Sorting by position makes the R1, R2… names follow the supports from left to right,
            // whatever order the two sources had.
            this.listeAppui = this.listeAppui.OrderBy(o => o.coord).ToList();

            for(int i = 0; i < this.listeAppui.Count(); i ++)
            {
                if(this.isVerifEtaiement == true)
                {
                    this.listeAppui[i].nomAppui = "R" + (i+1).ToString();
                }
                else
                {
                    // An empty name gives its label zero width and no text, since the label is
                    // placed using the name length.
                    this.listeAppui[i].nomAppui = "";
                }
            }
        }

        private void initListeCharges(Noemi.Metier.Calcul.Poutrelle poutrelleActuelle)
        {
            this.listeCharge.Clear();

            for(int i = 0; i < poutrelleActuelle.Ponctuelles.GetLength(0); i ++)
            {
                int o = i + 1;
                // Column 1 of each Ponctuelles row is the position in metres; names F1, F2… follow
                // row order, not position.
                float monCoord = (float)System.Math.Round(poutrelleActuelle.Ponctuelles[i, 1], 2);
                this.listeCharge.Add(new ChargeDessin(monCoord, "F" + o.ToString()));
            }
        }

        public int calculerNombreChargesReparties(double coord1,double coord2,double ratio)
        {
            // Number of arrows at one per 20 px of span plus one, so a span shorter than 20 px
            // still gives one arrow. For example, 250 px gives 13.
            return (int)((coord2 - coord1) * ratio / 20) + 1;
        }

        public double calculerEcartChargesReparties(double coord1, double coord2, double ratio)
        {
            // Pixels left over after whole 20 px steps, e.g. 250 px gives 10. dessiner spreads
            // this over the gaps.
            return ((coord2 - coord1) * ratio) % 20;
        }

        private void initListeChargesReparties(int nbChargesReparties,double coord1,double ratio, double ecart)
        {
            this.listeChargeRepartie.Clear();
            // Unlike the other elements, these arrows get absolute canvas pixels here rather than
            // metres.
            double x = (double)this.maPoutrelle.pointGauche.X + (coord1 * ratio);
            double yCharge = this.maPoutrelle.pointGauche.Y;
            for (int i = 0; i < nbChargesReparties; i++)
            {
                ChargeRepartieDessin maChargeRepartie = new ChargeRepartieDessin(x,yCharge);
                this.listeChargeRepartie.Add(maChargeRepartie);
                x += ecart + 20;
            }

        }

        public void calculerPointsPoutrelle()
        {
            this.maPoutrelle.pointGauche.X = this.canvaDessin.ActualWidth / 8;
            if (this.isVerifEtaiement == true)
            {
                // In verification mode the beam sits 40 px higher, to leave room for the extra
                // labels below it.
                this.maPoutrelle.pointGauche.Y = (this.canvaDessin.ActualHeight / 2) - 45;
            }
            else
            {
                this.maPoutrelle.pointGauche.Y = (this.canvaDessin.ActualHeight / 2) - 5;
            }
            this.maPoutrelle.pointDroite.X = (this.canvaDessin.ActualWidth / 8) * 7;
            this.maPoutrelle.pointDroite.Y = maPoutrelle.pointGauche.Y;

            this.maPoutrelle.pointBarreGauche.X = this.maPoutrelle.pointGauche.X;
            // The end bars drop 50 px below the beam, to the same level as each support bar.
            this.maPoutrelle.pointBarreGauche.Y = this.maPoutrelle.pointGauche.Y + 50;

            this.maPoutrelle.pointBarreDroite.X = this.maPoutrelle.pointDroite.X;
            this.maPoutrelle.pointBarreDroite.Y = this.maPoutrelle.pointGauche.Y + 50;
        }

        public void tracerPoutrelle()
        {
            System.Windows.Shapes.Line maLigne = new System.Windows.Shapes.Line();
            maLigne.X1 = this.maPoutrelle.pointGauche.X;
            maLigne.Y1 = this.maPoutrelle.pointGauche.Y;
            maLigne.X2 = this.maPoutrelle.pointDroite.X;
            maLigne.Y2 = this.maPoutrelle.pointDroite.Y;
            maLigne.StrokeThickness = 4;
            maLigne.Stroke = System.Windows.Media.Brushes.Black;
            this.canvaDessin.Children.Add(maLigne);

            System.Windows.Shapes.Line maLigneBarreGauche = new System.Windows.Shapes.Line();
            maLigneBarreGauche.X1 = this.maPoutrelle.pointBarreGauche.X;
            maLigneBarreGauche.Y1 = this.maPoutrelle.pointGauche.Y;
            maLigneBarreGauche.X2 = this.maPoutrelle.pointBarreGauche.X;
            maLigneBarreGauche.Y2 = this.maPoutrelle.pointBarreGauche.Y;
            maLigneBarreGauche.StrokeThickness = 1;
            maLigneBarreGauche.Stroke = System.Windows.Media.Brushes.Black;
            this.canvaDessin.Children.Add(maLigneBarreGauche);

            System.Windows.Shapes.Line maLigneBarreDroite = new System.Windows.Shapes.Line();
            maLigneBarreDroite.X1 = this.maPoutrelle.pointBarreDroite.X;
            maLigneBarreDroite.Y1 = this.maPoutrelle.pointDroite.Y;
            maLigneBarreDroite.X2 = this.maPoutrelle.pointBarreDroite.X;
            maLigneBarreDroite.Y2 = this.maPoutrelle.pointBarreDroite.Y;
            maLigneBarreDroite.StrokeThickness = 1;
            maLigneBarreDroite.Stroke = System.Windows.Media.Brushes.Black;
            this.canvaDessin.Children.Add(maLigneBarreDroite);

            System.Windows.Controls.TextBlock texteCoordonneeGauche = new System.Windows.Controls.TextBlock();
            if (this.isVerifEtaiement == true)
            {
                texteCoordonneeGauche.Text = "0.00 m";
            }
            else
            {
                texteCoordonneeGauche.Text = "";
            }
            // Rotating -90° around the top-left corner makes the text read upwards from its Top
            // position, 145 px below the beam.
            texteCoordonneeGauche.RenderTransform = new System.Windows.Media.RotateTransform(-90);
            texteCoordonneeGauche.RenderTransformOrigin = new System.Windows.Point(0,0);
            System.Windows.Controls.Canvas.SetLeft(texteCoordonneeGauche, this.maPoutrelle.pointGauche.X - 12);
            System.Windows.Controls.Canvas.SetTop(texteCoordonneeGauche, this.maPoutrelle.pointGauche.Y + 145);
            texteCoordonneeGauche.FontSize = 20;
            this.canvaDessin.Children.Add(texteCoordonneeGauche);

            System.Windows.Controls.TextBlock texteCoordonneeDroite = new System.Windows.Controls.TextBlock();
            if (this.isVerifEtaiement == true)
            {
                // The N2 format gives two decimals, with separators from the current culture.
                texteCoordonneeDroite.Text = this.maPoutrelle.longueurReel.ToString("N2") + " m";
            }
            else
            {
                texteCoordonneeDroite.Text = "";
            }
            texteCoordonneeDroite.RenderTransform = new System.Windows.Media.RotateTransform(-90);
            texteCoordonneeDroite.RenderTransformOrigin = new System.Windows.Point(0, 0);
            System.Windows.Controls.Canvas.SetLeft(texteCoordonneeDroite, this.maPoutrelle.pointDroite.X - 12);
            System.Windows.Controls.Canvas.SetTop(texteCoordonneeDroite, this.maPoutrelle.pointDroite.Y + 145);
            texteCoordonneeDroite.FontSize = 20;
            this.canvaDessin.Children.Add(texteCoordonneeDroite);
        }

        public void calculerPointsAppui(AppuiDessin monAppui,double ratio)
        {
            // The offset in pixels from the left end. For example, 2 m at 100 px/m on a beam
            // starting at x=100 puts the apex at 300 and the base from 285 to 315.
            double objetEcart = monAppui.coord * ratio;
            monAppui.pointGauche.X = this.maPoutrelle.pointGauche.X + objetEcart - 15;
            // The triangle is 30 px wide and 25 px tall, with its apex on the beam line.
            monAppui.pointGauche.Y = this.maPoutrelle.pointGauche.Y + 25;
            monAppui.pointDroite.X = this.maPoutrelle.pointGauche.X + objetEcart + 15;
            monAppui.pointDroite.Y = this.maPoutrelle.pointGauche.Y + 25;
            monAppui.pointHaut.X = this.maPoutrelle.pointGauche.X + objetEcart;
            monAppui.pointHaut.Y = this.maPoutrelle.pointGauche.Y;

            monAppui.pointBarre.X = this.maPoutrelle.pointGauche.X + objetEcart;
            monAppui.pointBarre.Y = this.maPoutrelle.pointGauche.Y + 50;

         }

        public void tracerAppui(AppuiDessin monAppui)
        {
            System.Windows.Media.PointCollection masPoints = new System.Windows.Media.PointCollection();
            masPoints.Add(monAppui.pointGauche);
            masPoints.Add(monAppui.pointDroite);
            masPoints.Add(monAppui.pointHaut);
            System.Windows.Shapes.Polygon monAppuiPolygon = new System.Windows.Shapes.Polygon();
            monAppuiPolygon.Points = masPoints;
            // Removed supports are white with a black outline; active ones are solid black with no
            // outline.
            if (monAppui.isSupprime == true)
            {
                monAppuiPolygon.Fill = System.Windows.Media.Brushes.White;
                monAppuiPolygon.Stroke = System.Windows.Media.Brushes.Black;
                this.canvaDessin.Children.Add(monAppuiPolygon);
            }
            else
            {
                monAppuiPolygon.Fill = System.Windows.Media.Brushes.Black;
                this.canvaDessin.Children.Add(monAppuiPolygon);
            }


            System.Windows.Shapes.Line maLigneAppui = new System.Windows.Shapes.Line();
            maLigneAppui.X1 = monAppui.pointHaut.X;
            // The bar runs from the triangle base down to 50 px below the beam.
            maLigneAppui.Y1 = monAppui.pointGauche.Y;
            maLigneAppui.X2 = maLigneAppui.X1;
            maLigneAppui.Y2 = monAppui.pointBarre.Y;
            maLigneAppui.StrokeThickness = 1;
            maLigneAppui.Stroke = System.Windows.Media.Brushes.Black;
            this.canvaDessin.Children.Add(maLigneAppui);

            System.Windows.Controls.TextBlock texteNom = new System.Windows.Controls.TextBlock();
            texteNom.Text = monAppui.nomAppui;
            // Roughly centres the name by allowing 5 px per character.
            System.Windows.Controls.Canvas.SetLeft(texteNom, monAppui.pointHaut.X - (5 * monAppui.nomAppui.Length));
            System.Windows.Controls.Canvas.SetTop(texteNom, monAppui.pointBarre.Y + 5);
            texteNom.FontSize = 20;
            this.canvaDessin.Children.Add(texteNom);

            System.Windows.Controls.TextBlock texteCoordonnees = new System.Windows.Controls.TextBlock();
            texteCoordonnees.Text = monAppui.coordonnees + " m";
            texteCoordonnees.RenderTransform = new System.Windows.Media.RotateTransform(-90);
            texteCoordonnees.RenderTransformOrigin = new System.Windows.Point(0,0);
            System.Windows.Controls.Canvas.SetLeft(texteCoordonnees, monAppui.pointHaut.X - (3 * monAppui.coordonnees.Length));
            if (this.isVerifEtaiement == true)
            {
                // Put lower in verification mode so the rotated coordinate does not overlap the
                // R-name row.
                System.Windows.Controls.Canvas.SetTop(texteCoordonnees, monAppui.pointBarre.Y + 95);
            }
            else
            {
                System.Windows.Controls.Canvas.SetTop(texteCoordonnees, monAppui.pointBarre.Y + 65);
            }
            texteCoordonnees.FontSize = 20;
            this.canvaDessin.Children.Add(texteCoordonnees);

        }

        public void calculerPointsCharge(ChargeDessin maCharge,double ratio)
        {
            // The arrowhead is 15 px wide and 20 px tall and points down onto the beam, with a
            // shaft rising 70 px above it.
            double objetEcart = (double)maCharge.coord * ratio;
            maCharge.pointGauche.X = this.maPoutrelle.pointGauche.X + objetEcart - 7.5;
            maCharge.pointGauche.Y = this.maPoutrelle.pointGauche.Y - 20;
            maCharge.pointDroite.X = this.maPoutrelle.pointGauche.X + objetEcart + 7.5;
            maCharge.pointDroite.Y = this.maPoutrelle.pointGauche.Y - 20;
            maCharge.pointBas.X = this.maPoutrelle.pointGauche.X + objetEcart;
            maCharge.pointBas.Y = this.maPoutrelle.pointGauche.Y;

            maCharge.pointBarre.X = maCharge.pointBas.X;
            maCharge.pointBarre.Y = maCharge.pointBas.Y - 70;
        }

        public void tracerCharge(ChargeDessin maCharge)
        {
            System.Windows.Media.PointCollection masPoints = new System.Windows.Media.PointCollection();
            masPoints.Add(maCharge.pointGauche);
            masPoints.Add(maCharge.pointDroite);
            masPoints.Add(maCharge.pointBas);
            System.Windows.Shapes.Polygon maChargePolygon = new System.Windows.Shapes.Polygon();
            maChargePolygon.Points = masPoints;
            maChargePolygon.Fill = System.Windows.Media.Brushes.Red;
            this.canvaDessin.Children.Add(maChargePolygon);

            System.Windows.Shapes.Line maLigneCharge = new System.Windows.Shapes.Line();
            maLigneCharge.X1 = maCharge.pointBas.X;
            maLigneCharge.Y1 = maCharge.pointBas.Y;
            maLigneCharge.X2 = maCharge.pointBarre.X;
            maLigneCharge.Y2 = maCharge.pointBarre.Y;
            maLigneCharge.StrokeThickness = 3;
            maLigneCharge.Stroke = System.Windows.Media.Brushes.Red;
            this.canvaDessin.Children.Add(maLigneCharge);

            System.Windows.Controls.TextBlock texteNom = new System.Windows.Controls.TextBlock();
            texteNom.Text = maCharge.nomCharge;
            texteNom.Foreground = System.Windows.Media.Brushes.Red;
            // The name sits just above the top of the shaft, centred at about 5 px per character.
            System.Windows.Controls.Canvas.SetLeft(texteNom, maCharge.pointBarre.X - (5 * maCharge.nomCharge.Length));
            System.Windows.Controls.Canvas.SetTop(texteNom, maCharge.pointBarre.Y - 20);
            texteNom.FontSize = 20;
            this.canvaDessin.Children.Add(texteNom);

        }

        public void calculerPointsChargeRepartie(ChargeRepartieDessin maChargeRepartie)
        {
            // A smaller arrow than a point load: 6 px wide and 10 px tall, with a shaft up to 30
            // px above the beam.
            maChargeRepartie.pointBas.X = maChargeRepartie.x;
            maChargeRepartie.pointBas.Y = maChargeRepartie.y;
            maChargeRepartie.pointGauche.X = maChargeRepartie.x - 3;
            maChargeRepartie.pointGauche.Y = maChargeRepartie.y - 10;
            maChargeRepartie.pointDroite.X = maChargeRepartie.x + 3;
            maChargeRepartie.pointDroite.Y = maChargeRepartie.y - 10;

            maChargeRepartie.pointBarre.X = maChargeRepartie.x;
            maChargeRepartie.pointBarre.Y = maChargeRepartie.y - 30;

        }

        public void tracerChargeRepartie(ChargeRepartieDessin maChargeRepartie)
        {
            System.Windows.Media.PointCollection masPoints = new System.Windows.Media.PointCollection();
            masPoints.Add(maChargeRepartie.pointGauche);
            masPoints.Add(maChargeRepartie.pointDroite);
            masPoints.Add(maChargeRepartie.pointBas);
            System.Windows.Shapes.Polygon maChargePolygon = new System.Windows.Shapes.Polygon();
            maChargePolygon.Points = masPoints;
            maChargePolygon.Fill = System.Windows.Media.Brushes.Red;
            this.canvaDessin.Children.Add(maChargePolygon);

            System.Windows.Shapes.Line maLigneCharge = new System.Windows.Shapes.Line();
            maLigneCharge.X1 = maChargeRepartie.x;
            maLigneCharge.Y1 = maChargeRepartie.pointGauche.Y;
            maLigneCharge.X2 = maChargeRepartie.x;
            maLigneCharge.Y2 = maChargeRepartie.pointBarre.Y;
            maLigneCharge.StrokeThickness = 1;
            maLigneCharge.Stroke = System.Windows.Media.Brushes.Red;
            this.canvaDessin.Children.Add(maLigneCharge);
        }

        public void calculerPointsBarreChargeRepartie()
        {
            // Joins the shaft tops of the first and last arrows with one horizontal line; this
            // needs at least one arrow in the list.
            double x1 = this.listeChargeRepartie[0].x;
            double x2 = this.listeChargeRepartie[this.listeChargeRepartie.Count - 1].x;
            double y = (float)this.listeChargeRepartie[0].pointBarre.Y;

            System.Windows.Point pointBarre1 = new System.Windows.Point(x1,y);
            System.Windows.Point pointBarre2 = new System.Windows.Point(x2,y);
            this.tracerBarreChargeRepartie(pointBarre1,pointBarre2);
        }

        public void tracerBarreChargeRepartie(System.Windows.Point pointBarre1,System.Windows.Point pointBarre2)
        {
            System.Windows.Shapes.Line maLigneCharge = new System.Windows.Shapes.Line();
            maLigneCharge.X1 = pointBarre1.X;
            maLigneCharge.Y1 = pointBarre1.Y;
            maLigneCharge.X2 = pointBarre2.X;
            maLigneCharge.Y2 = pointBarre2.Y;
            maLigneCharge.StrokeThickness = 1;
            maLigneCharge.Stroke = System.Windows.Media.Brushes.Red;
            this.canvaDessin.Children.Add(maLigneCharge);
        }

        /// <summary>
        /// Points are public fields of the struct type Point, so callers can set .X and .Y in
        /// place; as properties, such assignments would not compile.
        /// </summary>
        public class PoutrelleDessin
        {
            /// <summary>
            /// Length in pixels; divided by longueurReel (metres), it gives the scale used for
            /// every element.
            /// </summary>
            public double longueurDessin;
            public double longueurReel;
            public System.Windows.Point pointGauche;
            public System.Windows.Point pointDroite;

            public System.Windows.Point pointBarreGauche;

            public System.Windows.Point pointBarreDroite;

            public PoutrelleDessin(double _longueurDessin,double _longueurReel)
            {
                this.longueurDessin = _longueurDessin;
                this.longueurReel = _longueurReel;
                this.pointGauche = new System.Windows.Point(0,0);
                this.pointDroite = new System.Windows.Point(0,0);
            }
        }

        public class ChargeDessin
        {
            public string nomCharge;
            /// <summary>
            /// Position along the beam in metres, turned into pixels by calculerPointsCharge.
            /// </summary>
            public float coord;
            public System.Windows.Point pointGauche;
            public System.Windows.Point pointDroite;
            public System.Windows.Point pointBas;
            public System.Windows.Point pointBarre;

            public ChargeDessin(float _coord, string _nomCharge)
            {
                this.coord = _coord;
                this.nomCharge = _nomCharge;
            }

        }

        public class ChargeRepartieDessin
        {

            /// <summary>
            /// Absolute canvas coordinates in pixels of the arrow tip on the beam.
            /// </summary>
            public double x;
            public double y;

            public System.Windows.Point pointGauche;
            public System.Windows.Point pointDroite;
            public System.Windows.Point pointBas;
            public System.Windows.Point pointBarre;

            public ChargeRepartieDessin(double _x, double _y)
            {
                this.x = _x;
                this.y = _y;
            }
 

        }

        

        public class AppuiDessin
        {
            public string nomAppui;

            public bool isSupprime;
            public double coord;

            /// <summary>
            /// Two-decimal text of the position, used for the rotated coordinate label and to
            /// offset it by its length.
            /// </summary>
            public string coordonnees
            {
                get
                {
                    return this.coord.ToString("N2");
                }
            }

            public System.Windows.Point pointGauche;
            public System.Windows.Point pointDroite;
            public System.Windows.Point pointHaut;
            public System.Windows.Point pointBarre;

            public AppuiDessin(double _coord)
            {
                this.coord = System.Math.Round(_coord, 2);
                this.isSupprime = false;
            }
            public AppuiDessin(double _coord,bool _isSupprime)
            {
                // Not rounded here; initListeAppuis has already rounded the value.
                this.coord = _coord;
                this.isSupprime = _isSupprime;
            }
        }
    }
}
