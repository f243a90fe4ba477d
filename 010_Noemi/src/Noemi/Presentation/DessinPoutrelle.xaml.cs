/*
 * Draws a beam diagram on a WPF canvas from a Poutrelle business object: the beam line with its
 * end dimension lines, triangular supports, and either labelled point-load arrows or a row of
 * small distributed-load arrows joined by a bar. dessiner drives everything. It rebuilds the
 * drawing models from the business object, computes pixel points from a pixels-per-metre ratio,
 * and then adds WPF shapes to canvaDessin. Every point is offset from maPoutrelle.pointGauche, so
 * the beam points must be computed before supports or loads. The last beam and load mode are kept
 * so a size change can redraw through a zero-interval timer, and GetBitmapCanva exports the
 * current drawing as a System.Drawing bitmap.
 */
using Noemi.Metier.Calcul;
using System.Windows.Controls;
using System.Windows.Shapes;
using System.Windows;
using System.Windows.Media;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Media.TextFormatting;
using System.Windows.Media.Imaging;
using System.Windows.Interop;
using System;
using System.IO;
using System.Windows.Threading;

namespace Noemi.Presentation
{
    /// <summary>
    /// Logique d'interaction pour DessinPoutrelle.xaml
    /// </summary>
    public partial class DessinPoutrelle : UserControl
    {
        #region Champs privés et publics

        // Attributs géométriques
        public class PoutrelleDessin
        {
            /// <summary>
            /// Pixel length of the beam on the canvas, set by initPoutrelle to 6/8 of the canvas
            /// width; divided by longueurReel it gives the pixels-per-metre ratio.
            /// </summary>
            public double longueurDessin;   // Longueur de la poutrelle à l'échelle du dessin
            public double longueurReel;     // Longueur réelle de la poutrelle
            public Point pointGauche; // Coordonnées en pixels de l'extrémité gauche de la poutrelle
            public Point pointDroite; // Coordonnées en pixels de l'extrémité droite de la poutrelle
            /// <summary>
            /// Lower ends of the vertical dimension lines under each beam end, 50 px below the
            /// beam; the Point fields start at (0,0) until calculerPointsPoutrelle fills them.
            /// </summary>
            public Point pointBarreGauche;
            public Point pointBarreDroite;

            public PoutrelleDessin(double _longueurDessin, double _longueurReel)
            {
                longueurDessin = _longueurDessin;
                longueurReel = _longueurReel;
                pointGauche = new Point(0d, 0d);
                pointDroite = new Point(0d, 0d);
            }
        }

        public class ChargeDessin
        {
            public string nomCharge;
            /// <summary>
            /// Position in metres from the left end of the beam; calculerPointsCharge multiplies it
            /// by the ratio to get the horizontal pixel offset.
            /// </summary>
            public float coord; // Coordonnées en mètres de la charge sur la poutrelle à l'échelle de la longueur poutrelle
            /// <summary>
            /// Arrowhead triangle corners and the top of the vertical line, all in canvas pixels,
            /// filled by calculerPointsCharge.
            /// </summary>
            public Point pointGauche;
            public Point pointDroite;
            public Point pointBas;
            public Point pointBarre;

            public ChargeDessin(float _coord, string _nomCharge)
            {
                coord = _coord;
                nomCharge = _nomCharge;
            }
        }

        public class ChargeRepartieDessin
        {
            /// <summary>
            /// Canvas pixel position of the arrow tip, which sits on the beam line; the other
            /// points are fixed offsets from it.
            /// </summary>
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

        public class AppuiDessin
        {
            public string nomAppui;
            /// <summary>
            /// True for a support taken from the business object's deleted-support list;
            /// tracerAppui then draws it white with a black outline instead of solid black.
            /// </summary>
            public bool isSupprime;
            public double coord;
            public Point pointGauche;
            public Point pointDroite;
            public Point pointHaut;
            public Point pointBarre;

            public string coordonnees
            {
                // Formatted with "N2", so two decimals with the current culture's separators, e.g.
                // 1234.5 gives "1,234.50" in an English culture.
                get { return coord.ToString("N2"); }
            }

            /// <summary>
            /// Used for active supports: the coordinate is rounded to two decimals and the support
            /// is not marked deleted.
            /// </summary>
            public AppuiDessin(double _coord)
            {
                coord = Math.Round(_coord, 2);
                isSupprime = false;
            }

            /// <summary>
            /// Used for deleted supports: the coordinate is stored as given and the flag comes from
            /// the caller.
            /// </summary>
            public AppuiDessin(double _coord, bool _isSupprime)
            {
                coord = _coord;
                isSupprime = _isSupprime;
            }
        }

        /// <summary>
        /// One-shot redraw timer: SizeChanged starts it and the Tick handler stops it before
        /// redrawing, so the drawing runs after layout has updated the canvas's actual size.
        /// </summary>
        private DispatcherTimer dispatchTimer = new DispatcherTimer();
        PoutrelleDessin maPoutrelle;
        List<ChargeDessin> listeCharge;
        List<ChargeRepartieDessin> listeChargeRepartie;
        List<AppuiDessin> listeAppui;
        bool isVerifEtaiement = false; 
        double ratioBase; // Largeur du canva / hauteur du canva
        /// <summary>
        /// Last beam and load mode passed to dessiner, kept so the resize timer can redraw the same
        /// content.
        /// </summary>
        Poutrelle poutrelleActuelle;
        bool isChargePonctuelle;
        #endregion

        #region Constructeurs

        /// <summary>
        /// Constructeur d'un DessinPoutrelle
        /// </summary>
        public DessinPoutrelle(bool _isVerifEtaiement)
        {
            InitializeComponent();
            // Detaches any SizeChanged handler wired by InitializeComponent, so a resize before
            // the first dessiner call does not start the timer and redraw with a null beam;
            // dessiner attaches it after drawing.
            this.SizeChanged -= UserControl_SizeChanged;

            this.listeCharge = new List<ChargeDessin>();
            this.listeChargeRepartie = new List<ChargeRepartieDessin>();
            this.listeAppui = new List<AppuiDessin>();

            this.isVerifEtaiement = _isVerifEtaiement;

            this.dispatchTimer.Tick += new EventHandler(monTimer_Tick);
            // Zero interval means the Tick fires as soon as the dispatcher gets to it rather than
            // after a delay.
            this.dispatchTimer.Interval = new TimeSpan(0, 0, 0);

            // Ajout de l'espace dans le canva de dessin nécessaire pour les mentions de la vérification
            if (isVerifEtaiement)
            {
                // The extra 50 px matches the 40 px upward shift of the beam in
                // calculerPointsPoutrelle and the lower coordinate labels in tracerAppui, which
                // make room for the verification labels.
                this.canvaDessin.Height = this.canvaDessin.Height + 50;
            }
        }
        #endregion

        #region Méthodes

        /// <summary>
        /// Méthode de calcul du ratio de base ; largeur du canva / hauteur du canva
        /// </summary>
        public void calculRatioBase()
        {
            // Uses the rendered ActualWidth/ActualHeight, which are zero before layout, so it must
            // run after the control has been measured.
            this.ratioBase = this.canvaDessin.ActualWidth / this.canvaDessin.ActualHeight;
        }

        private void monTimer_Tick(object sender, EventArgs e)
        {
            // Stopping first makes the timer fire once per start, even though dessiner runs on
            // every tick.
            dispatchTimer.Stop();
            this.dessiner(this.poutrelleActuelle, this.isChargePonctuelle);
        }

        private void UserControl_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            dispatchTimer.Start();
        }

        public System.Drawing.Bitmap GetBitmapCanva()
        {
            // Forces layout so ActualWidth/ActualHeight and child positions are current before
            // rendering.
            this.canvaDessin.UpdateLayout();
            // Conversion du canva en bitmap
            RenderTargetBitmap rtb = new RenderTargetBitmap((int)this.canvaDessin.ActualWidth, (int)this.canvaDessin.ActualHeight, 0, 0, PixelFormats.Pbgra32);
            rtb.Render(this.canvaDessin);

            // The crop rectangle covers the whole render, so the image keeps the canvas's full
            // size.
            var crop = new CroppedBitmap(rtb, new Int32Rect(0, 0, (int)this.canvaDessin.ActualWidth, (int)this.canvaDessin.ActualHeight));

            BitmapEncoder pngEncoder = new PngBitmapEncoder();
            pngEncoder.Frames.Add(BitmapFrame.Create(crop));

            using (var stream = new MemoryStream())
            {
                pngEncoder.Save(stream);
                // The PNG is copied into a memory stream and then decoded by System.Drawing. The
                // stream is disposed when the using block ends, so the Bitmap read from it is
                // copied first.
                using (System.Drawing.Bitmap bitmapFlux = new System.Drawing.Bitmap(stream))
                {
                    return new System.Drawing.Bitmap(bitmapFlux);
                }
            }
        }

        public void dessiner(Poutrelle poutrelleMat, bool _isChargePonctuelle)
        {
            // Stored so monTimer_Tick can redraw with the same arguments after a resize.
            this.poutrelleActuelle = poutrelleMat;
            this.isChargePonctuelle = _isChargePonctuelle;

            initPoutrelle(poutrelleMat);
            initListeAppuis(poutrelleMat);
            // Pixels per metre. Example: canvas width 800 gives longueurDessin 600, and a 6 m beam
            // gives a ratio of 100, so a support at 2.5 m lands 250 px right of pointGauche.
            double ratio = maPoutrelle.longueurDessin / maPoutrelle.longueurReel;

            // Clear du canva
            this.canvaDessin.Children.Clear();

            // Must come before the supports and loads, because their points and
            // initListeChargesReparties's start X are offsets from maPoutrelle.pointGauche.
            calculerPointsPoutrelle();
            tracerPoutrelle();
            foreach (AppuiDessin monAppui in listeAppui)
            {
                this.calculerPointsAppui(monAppui, ratio);
                this.tracerAppui(monAppui);
            }

            if (isChargePonctuelle)
            {
                // Only the point-load list is rebuilt in this branch; the distributed-load list is
                // rebuilt in the other branch.
                initListeCharges(poutrelleActuelle);
                foreach (ChargeDessin maCharge in listeCharge)
                {
                    this.calculerPointsCharge(maCharge, ratio);
                    this.tracerCharge(maCharge);
                }
            }
            else
            {
                // Only the first row of Reparties is drawn, with columns 1 and 2 used as its start
                // and end positions in metres.
                int nbChargesReparties = calculerNombreChargesReparties(poutrelleActuelle.Reparties[0, 1], poutrelleActuelle.Reparties[0, 2], ratio);
                double ecart = calculerEcartChargesReparties(poutrelleActuelle.Reparties[0, 1], poutrelleActuelle.Reparties[0, 2], ratio);
                // The leftover pixels are shared out over the n-1 gaps between arrows. Example:
                // start 1 m, end 3.5 m, ratio 100 gives a 250 px span, 13 arrows and a 10 px
                // remainder, so each gap grows by 10/12 px and the arrows step 20.833 px from
                // x=200 to exactly x=450.
                initListeChargesReparties(nbChargesReparties, poutrelleActuelle.Reparties[0, 1], ratio, ecart / (nbChargesReparties - 1));
                foreach (ChargeRepartieDessin maChargeRepartie in listeChargeRepartie)
                {
                    calculerPointsChargeRepartie(maChargeRepartie);
                    tracerChargeRepartie(maChargeRepartie);
                }
                calculerPointsBarreChargeRepartie();
            }

            // Attached after drawing so later size changes trigger a redraw of the stored beam.
            this.SizeChanged += new SizeChangedEventHandler(UserControl_SizeChanged);
        }

        /// <summary>
        /// Méthode d'initialisation de la poutrelle à partir de l'objet métier
        /// </summary>
        /// <param name="poutrelleMat">Poutrelle métier</param>
        private void initPoutrelle(Poutrelle poutrelleMat)
        {
            this.maPoutrelle = null;
            // The beam spans the middle 6/8 of the canvas width, matching the 1/8 left margin and
            // 7/8 right end set in calculerPointsPoutrelle.
            this.maPoutrelle = new PoutrelleDessin((this.canvaDessin.ActualWidth / 8) * 6, (float)poutrelleMat._d.DTotal);
        }

        /// <summary>
        /// Méthode d'initialisation de la liste des appuis
        /// </summary>
        /// <param name="poutrelleMat">Poutrelle métier</param>
        private void initListeAppuis(Poutrelle poutrelleMat)
        {
            this.listeAppui.Clear();
            for (int i = 0; i < poutrelleMat.Coordonnees.Count(); i++)
            {
                // Ajout des appuis
                float coordAppui = (float)Math.Round(poutrelleMat.Coordonnees[i], 2);
                this.listeAppui.Add(new AppuiDessin(coordAppui));
            }
            // Récupère la liste des appuis supprimés dans le métier
            double[] listeAppuisSupprimes = poutrelleMat.getListeAppuisSupprimes();
            // Ajout des appuis supprimés
            for (int i = 0; i < listeAppuisSupprimes.Count(); i++)
            {
                float coordAppui = (float)Math.Round(listeAppuisSupprimes[i], 2);
                // Deleted supports come from getListeAppuisSupprimes and use the constructor that
                // sets isSupprime, so the drawing shows them as outlines.
                this.listeAppui.Add(new AppuiDessin(coordAppui, true));
            }
            // Tri de la liste des appuis par coordonnée
            this.listeAppui = this.listeAppui.OrderBy(o => o.coord).ToList();
            // Nommage des appuis
            for (int i = 0; i < this.listeAppui.Count(); i++)
            {
                if (this.isVerifEtaiement)
                {
                    this.listeAppui[i].nomAppui = "R" + (i + 1);
                }
                else
                {
                    // Outside verification mode the names are empty, so tracerAppui still adds a
                    // label but it shows nothing.
                    this.listeAppui[i].nomAppui = "";
                }
            }
        }

        private void initListeCharges(Poutrelle poutrelleMat)
        {
            this.listeCharge.Clear();

            for (int i = 0; i < poutrelleMat.Ponctuelles.GetLength(0); i++)
            {
                int num = i + 1;
                // Column 1 of each Ponctuelles row is read as the load position in metres; each
                // row gives one arrow, named F1, F2… in row order.
                float coord = (float)Math.Round(poutrelleMat.Ponctuelles[i, 1], 2);
                this.listeCharge.Add(new ChargeDessin(coord, "F" + num));
            }
        }

        public int calculerNombreChargesReparties(double coord1, double coord2, double ratio)
        {
            // Each arrow takes a 20 px slot: the pixel span is divided by 20, truncated, and one
            // is added for the arrow at the start. Example: a 250 px span gives 12 + 1 = 13
            // arrows.
            return (int)((coord2 - coord1) * ratio / 20) + 1;
        }

        public double calculerEcartChargesReparties(double coord1, double coord2, double ratio)
        {
            // Pixels left over after the whole 20 px slots; dessiner divides this by the number of
            // gaps to stretch the spacing. Example: 250 px gives 10.
            return ((coord2 - coord1) * ratio) % 20;
        }

        /// <summary>
        /// ecart is the extra spacing per gap already divided by dessiner, not the total remainder.
        /// </summary>
        private void initListeChargesReparties(int nbChargesReparties, double coord1, double ratio, double ecart)
        {
            this.listeChargeRepartie.Clear();

            // Calcul coordonnée initiale
            double x = maPoutrelle.pointGauche.X + coord1 * ratio;
            // Arrows start on the beam line; the first X is the start coordinate converted to
            // pixels from the beam's left end.
            double y = maPoutrelle.pointGauche.Y;

            for (int i = 0; i < nbChargesReparties; i++)
            {
                ChargeRepartieDessin maChargeRepartie = new ChargeRepartieDessin(x, y);
                this.listeChargeRepartie.Add(maChargeRepartie);
                // la position de la prochaine charge sera l'ecart calcule plus la longueur d'une fleche
                x = x + ecart + 20;
            }
        }
        #endregion

        #region Mèthodes de calcul de la dessin

        /// <summary>
        /// Méthode de calcul des points de la poutrelle et sa barre
        /// </summary>
        public void calculerPointsPoutrelle()
        {
            // The beam starts at 1/8 of the canvas width and ends at 7/8, so it is centred with
            // equal margins.
            this.maPoutrelle.pointGauche.X = this.canvaDessin.ActualWidth / 8;
            if (isVerifEtaiement)
            {
                // In verification mode the beam sits 40 px higher than otherwise, to leave room
                // for the labels drawn further down.
                this.maPoutrelle.pointGauche.Y = this.canvaDessin.ActualHeight / 2 - 45;
            }
            else
            {
                this.maPoutrelle.pointGauche.Y = this.canvaDessin.ActualHeight / 2 - 5;
            }

            this.maPoutrelle.pointDroite.X = (this.canvaDessin.ActualWidth / 8) * 7;
            this.maPoutrelle.pointDroite.Y = this.maPoutrelle.pointGauche.Y;

            this.maPoutrelle.pointBarreGauche.X = this.maPoutrelle.pointGauche.X;
            // Both dimension-line ends are 50 px below the beam, the same level as each support's
            // pointBarre, so all reference lines end on one horizontal.
            this.maPoutrelle.pointBarreGauche.Y = this.maPoutrelle.pointGauche.Y + 50;

            this.maPoutrelle.pointBarreDroite.X = this.maPoutrelle.pointDroite.X;
            this.maPoutrelle.pointBarreDroite.Y = this.maPoutrelle.pointGauche.Y + 50;
        }

        /// <summary>
        /// Méthode de tracé des points de la poutrelle et sa barre
        /// </summary>
        public void tracerPoutrelle()
        {
            Line maLigne = new Line();
            maLigne.X1 = this.maPoutrelle.pointGauche.X;
            maLigne.Y1 = this.maPoutrelle.pointGauche.Y;
            maLigne.X2 = this.maPoutrelle.pointDroite.X;
            maLigne.Y2 = this.maPoutrelle.pointDroite.Y;
            maLigne.StrokeThickness = 4;
            maLigne.Stroke = Brushes.Black;
            this.canvaDessin.Children.Add(maLigne);

            Line maLigne2 = new Line();
            maLigne2.X1 = this.maPoutrelle.pointBarreGauche.X;
            // Each end line runs from the beam down to its barre point, using the beam Y as its
            // top.
            maLigne2.Y1 = this.maPoutrelle.pointGauche.Y;
            maLigne2.X2 = this.maPoutrelle.pointBarreGauche.X;
            maLigne2.Y2 = this.maPoutrelle.pointBarreGauche.Y;
            maLigne2.StrokeThickness = 1;
            maLigne2.Stroke = Brushes.Black;
            this.canvaDessin.Children.Add(maLigne2);

            Line maLigne3 = new Line();
            maLigne3.X1 = this.maPoutrelle.pointBarreDroite.X;
            maLigne3.Y1 = this.maPoutrelle.pointDroite.Y;
            maLigne3.X2 = this.maPoutrelle.pointBarreDroite.X;
            maLigne3.Y2 = this.maPoutrelle.pointBarreDroite.Y;
            maLigne3.StrokeThickness = 1;
            maLigne3.Stroke = Brushes.Black;
            this.canvaDessin.Children.Add(maLigne3);

            TextBlock monTexteG = new TextBlock();
            if (isVerifEtaiement)
            {
                // End labels show text only in verification mode; otherwise empty TextBlocks are
                // still added.
                monTexteG.Text = "0.00 m";
            }
            else
            {
                monTexteG.Text = "";
            }
            // Rotating -90° about the top-left corner makes the text read bottom to top, rising
            // from the anchor set below.
            monTexteG.RenderTransform = new RotateTransform(-90);
            monTexteG.RenderTransformOrigin = new Point(0, 0);
            Canvas.SetLeft(monTexteG, this.maPoutrelle.pointGauche.X - 12);
            // Placed 145 px below the beam, well under the 50 px dimension line, with the rotated
            // text extending upward from there.
            Canvas.SetTop(monTexteG, this.maPoutrelle.pointGauche.Y + 145);
            monTexteG.FontSize = 20;
            this.canvaDessin.Children.Add(monTexteG);

            TextBlock monTexteL = new TextBlock();
            if (isVerifEtaiement)
            {
                // The right-end label shows the real beam length in metres, formatted the same way
                // as the support coordinates.
                monTexteL.Text = this.maPoutrelle.longueurReel.ToString("N2") + " m";
            }
            else
            {
                monTexteL.Text = "";
            }
            monTexteL.RenderTransform = new RotateTransform(-90);
            monTexteL.RenderTransformOrigin = new Point(0, 0);
            Canvas.SetLeft(monTexteL, this.maPoutrelle.pointDroite.X - 12);
            Canvas.SetTop(monTexteL, this.maPoutrelle.pointDroite.Y + 145);
            monTexteL.FontSize = 20;
            this.canvaDessin.Children.Add(monTexteL);
        }

        /// <summary>
        /// Méthode de calcul des points d'un appui
        /// </summary>
        public void calculerPointsAppui(AppuiDessin monAppui, double ratio)
        {
            // Metres converted to a pixel offset from the beam's left end; the support's points
            // are built around that X.
            double coord1ADessiner = monAppui.coord * ratio;
            // The support is a triangle 30 px wide and 25 px tall with its apex on the beam,
            // centred on the support's X.
            monAppui.pointGauche.X = this.maPoutrelle.pointGauche.X + coord1ADessiner - 15;
            monAppui.pointGauche.Y = this.maPoutrelle.pointGauche.Y + 25;

            monAppui.pointDroite.X = this.maPoutrelle.pointGauche.X + coord1ADessiner + 15;
            monAppui.pointDroite.Y = this.maPoutrelle.pointGauche.Y + 25;

            monAppui.pointHaut.X = this.maPoutrelle.pointGauche.X + coord1ADessiner;
            monAppui.pointHaut.Y = this.maPoutrelle.pointGauche.Y;

            monAppui.pointBarre.X = this.maPoutrelle.pointGauche.X + coord1ADessiner;
            // Same level as the beam's dimension-line ends, so the support's reference line ends
            // aligned with them.
            monAppui.pointBarre.Y = this.maPoutrelle.pointGauche.Y + 50;
        }

        public void tracerAppui(AppuiDessin monAppui)
        {
            PointCollection points = new PointCollection();
            points.Add(monAppui.pointGauche);
            points.Add(monAppui.pointDroite);
            points.Add(monAppui.pointHaut);

            Polygon monAppuiDessin = new Polygon();
            monAppuiDessin.Points = points;

            // Si l'appui est supprimé dans la vérification, mise en blanc
            if (monAppui.isSupprime)
            {
                // Deleted supports get a white fill and black outline to stand out from active
                // ones; active supports are solid black with no outline.
                monAppuiDessin.Fill = Brushes.White;
                monAppuiDessin.Stroke = Brushes.Black;
            }
            else
            {
                monAppuiDessin.Fill = Brushes.Black;
            }

            this.canvaDessin.Children.Add(monAppuiDessin);

            // Ligne de rappel
            Line maLigne = new Line();
            maLigne.X1 = monAppui.pointHaut.X;
            // The reference line starts at the triangle base, not the apex, so it does not run
            // through the filled shape.
            maLigne.Y1 = monAppui.pointGauche.Y;
            maLigne.X2 = maLigne.X1;
            maLigne.Y2 = monAppui.pointBarre.Y;
            maLigne.StrokeThickness = 1;
            maLigne.Stroke = Brushes.Black;
            this.canvaDessin.Children.Add(maLigne);

            // Texte sous la ligne de rappel
            TextBlock monTexte = new TextBlock();
            monTexte.Text = monAppui.nomAppui;
            // Shifts the label left by about 5 px per character to roughly centre it under the
            // line.
            Canvas.SetLeft(monTexte, monAppui.pointHaut.X - (5 * monAppui.nomAppui.Length));
            Canvas.SetTop(monTexte, monAppui.pointBarre.Y + 5);
            monTexte.FontSize = 20;
            this.canvaDessin.Children.Add(monTexte);

            // Texte coordonnee
            TextBlock monTexteCoord = new TextBlock();
            monTexteCoord.Text = monAppui.coordonnees + " m";
            monTexteCoord.RenderTransform = new RotateTransform(-90);
            monTexteCoord.RenderTransformOrigin = new Point(0, 0);
            // About 3 px per character of horizontal shift; after rotation the coordinate text
            // rises from its Top.
            Canvas.SetLeft(monTexteCoord, monAppui.pointHaut.X - (3 * monAppui.coordonnees.Length));
            if (isVerifEtaiement)
            {
                // Verification mode puts the coordinate 30 px lower than normal mode, below the
                // support names; the constructor's extra canvas height keeps it inside.
                Canvas.SetTop(monTexteCoord, monAppui.pointBarre.Y + 95);
            }
            else
            {
                Canvas.SetTop(monTexteCoord, monAppui.pointBarre.Y + 65);
            }            
            monTexteCoord.FontSize = 20;
            this.canvaDessin.Children.Add(monTexteCoord);
        }

        public void calculerPointsCharge(ChargeDessin maCharge, double ratio)
        {
            // Calcul des points de la fleche
            double coord1ADessiner = maCharge.coord * ratio;
            // The arrowhead is 15 px wide and 20 px tall, pointing down with its tip on the beam
            // at the load position.
            maCharge.pointGauche.X = this.maPoutrelle.pointGauche.X + coord1ADessiner - 7.5;
            maCharge.pointGauche.Y = this.maPoutrelle.pointGauche.Y - 20;

            maCharge.pointDroite.X = this.maPoutrelle.pointGauche.X + coord1ADessiner + 7.5;
            maCharge.pointDroite.Y = this.maPoutrelle.pointGauche.Y - 20;

            maCharge.pointBas.X = this.maPoutrelle.pointGauche.X + coord1ADessiner;
            maCharge.pointBas.Y = this.maPoutrelle.pointGauche.Y;

            maCharge.pointBarre.X = maCharge.pointBas.X;
            // The red shaft rises 70 px above the beam, and the load name is placed 20 px above
            // its top.
            maCharge.pointBarre.Y = maCharge.pointBas.Y - 70;
        }

        public void tracerCharge(ChargeDessin maCharge)
        {
            PointCollection points = new PointCollection();
            points.Add(maCharge.pointGauche);
            points.Add(maCharge.pointDroite);
            points.Add(maCharge.pointBas);

            Polygon monCharge = new Polygon();
            monCharge.Points = points;
            monCharge.Fill = Brushes.Red;

            this.canvaDessin.Children.Add(monCharge);

            // Tracé de la ligne de rappel
            Line maLigne = new Line();
            maLigne.X1 = maCharge.pointBas.X;
            maLigne.Y1 = maCharge.pointBas.Y;
            maLigne.X2 = maCharge.pointBarre.X;
            maLigne.Y2 = maCharge.pointBarre.Y;
            maLigne.StrokeThickness = 3;
            maLigne.Stroke = Brushes.Red;
            this.canvaDessin.Children.Add(maLigne);

            // Textblock charge en N
            TextBlock monTexte = new TextBlock();
            monTexte.Text = maCharge.nomCharge;
            monTexte.Foreground = Brushes.Red;
            // Shifts left by about 5 px per character to roughly centre the name over the shaft.
            Canvas.SetLeft(monTexte, maCharge.pointBarre.X - (5 * maCharge.nomCharge.Length));
            Canvas.SetTop(monTexte, maCharge.pointBarre.Y - 20);
            monTexte.FontSize = 20;
            this.canvaDessin.Children.Add(monTexte);
        }

        public void calculerPointsChargeRepartie(ChargeRepartieDessin maChargeRepartie)
        {
            // Calcul des points de la fleche
            maChargeRepartie.pointBas.X = maChargeRepartie.x;
            maChargeRepartie.pointBas.Y = maChargeRepartie.y;

            // Small arrowhead, 6 px wide and 10 px tall, tip on the beam; the shaft reaches 30 px
            // above the beam.
            maChargeRepartie.pointGauche.X = maChargeRepartie.x - 3;
            maChargeRepartie.pointGauche.Y = maChargeRepartie.y - 10;

            maChargeRepartie.pointDroite.X = maChargeRepartie.x + 3;
            maChargeRepartie.pointDroite.Y = maChargeRepartie.y - 10;

            maChargeRepartie.pointBarre.X = maChargeRepartie.x;
            maChargeRepartie.pointBarre.Y = maChargeRepartie.y - 30;
        }

        public void tracerChargeRepartie(ChargeRepartieDessin maChargeRepartie)
        {
            PointCollection points = new PointCollection();
            points.Add(maChargeRepartie.pointGauche);
            points.Add(maChargeRepartie.pointDroite);
            points.Add(maChargeRepartie.pointBas);

            Polygon monCharge = new Polygon();
            monCharge.Points = points;
            monCharge.Fill = Brushes.Red;

            this.canvaDessin.Children.Add(monCharge);

            // Tracé de la ligne de rappel
            Line maLigne = new Line();
            maLigne.X1 = maChargeRepartie.x;
            // The shaft starts at the arrowhead's base and goes up to pointBarre.
            maLigne.Y1 = maChargeRepartie.pointGauche.Y;
            maLigne.X2 = maChargeRepartie.x;
            maLigne.Y2 = maChargeRepartie.pointBarre.Y;
            maLigne.StrokeThickness = 1;
            maLigne.Stroke = Brushes.Red;
            this.canvaDessin.Children.Add(maLigne);
        }

        public void calculerPointsBarreChargeRepartie()
        {
            // Takes the first and last arrows in creation order, which initListeChargesReparties
            // builds left to right, so the bar spans the whole distributed load.
            double x1 = this.listeChargeRepartie.First().x;
            double x2 = this.listeChargeRepartie.Last().x;
            // Every arrow shares the same Y, so the first arrow's top gives the bar's height.
            double y = (float)this.listeChargeRepartie.First().pointBarre.Y;
            Point pointBarre1 = new Point(x1, y);
            Point pointBarre2 = new Point(x2, y);
            this.tracerBarreChargeRepartie(pointBarre1, pointBarre2);
        }

        public void tracerBarreChargeRepartie(Point pointBarre1, Point pointBarre2)
        {
            Line maLigne = new Line();
            maLigne.X1 = pointBarre1.X;
            maLigne.Y1 = pointBarre1.Y;
            maLigne.X2 = pointBarre2.X;
            maLigne.Y2 = pointBarre2.Y;
            maLigne.StrokeThickness = 1;
            maLigne.Stroke = Brushes.Red;
            this.canvaDessin.Children.Add(maLigne);
        }
        #endregion
    }

    /// <summary>
    /// A Windows Forms panel with double buffering turned on, so it paints to an off-screen buffer
    /// before showing, which limits flicker on redraw.
    /// </summary>
    internal class DoubleBufferedPanel : System.Windows.Forms.Panel
    {
        public DoubleBufferedPanel()
        {
            this.DoubleBuffered = true;
        }
    }
}
