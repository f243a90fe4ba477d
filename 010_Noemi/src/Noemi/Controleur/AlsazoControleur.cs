/*
 * Renders the VueDessus top-view window into an image, crops it around the structure and its
 * dimension area, and returns the image with its size in an ImageParam. It also defines small
 * parameter classes for consoles, clearances, load descent and stabilisers, whose copier methods
 * return new instances carrying over the chosen fields. The bitmap method runs in this order: it
 * opens the window, measures it, renders it, crops twice, converts the crop through PNG into a
 * System.Drawing bitmap, and closes the window before returning.
 */
using System;
using System.IO;

using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;

using Noemi.BE.Bdd;
using Noemi.BE.Simple;
using Noemi.Metier.Calcul;
using Noemi.Utilitaires;
using Noemi.Views.Alsazo;
using System.Drawing;

namespace Noemi.Controleur
{
    public partial class AlsazoControleur
    {

        /// <summary>
        /// The window must be shown so that layout fills ActualWidth and ActualHeight. The
        /// structure ratios, origins and dimension height are read from the window before
        /// rendering, and they drive the crop below.
        /// </summary>
        public ImageParam getBitMapCanVaVueDessus()
        {
            VueDessus vueDessus = new VueDessus(this);
            vueDessus.Show();

            // The first crop keeps the whole plan.
            double largeurPlan = vueDessus.plan.ActualWidth;
            double hauteurPlan = vueDessus.plan.ActualHeight;
            float HeigthStruct = vueDessus.HeighthStructureRatio;
            float WidthStruct = vueDessus.WidthStructureRatio;
            float StructX0 = vueDessus.XinitWindow;
            float StructY0 = vueDessus.YinitWindow;
            // Adds a fixed 75 pixels to the dimension line height; with hauteurCotation 25 the
            // reserved strip is 100 pixels.
            float zoneCotation = vueDessus.hauteurCotation + 75;


            vueDessus.UpdateLayout();

            RenderTargetBitmap bmp = new RenderTargetBitmap((int)vueDessus.plan.ActualWidth, (int)vueDessus.plan.ActualHeight, 0, 0, PixelFormats.Pbgra32);



            bmp.Render(vueDessus);
            CroppedBitmap croppedBitmap = new CroppedBitmap(bmp, new Int32Rect(0, 0, (int)largeurPlan, (int)hauteurPlan));
            CroppedBitmap cropped2;

            ImageParam imgParam = new ImageParam();

            // A structure taller than wide keeps the full plan height and narrows the width;
            // otherwise it keeps the full width and narrows the height. Example: WidthStruct 400
            // and zoneCotation 100 give a crop 400 + 30 + 100 = 530 pixels wide, starting 20
            // pixels before the structure origin, so 10 pixels plus the dimension strip remain
            // after the structure.
            if (HeigthStruct > WidthStruct)
            {
                cropped2 = new CroppedBitmap(croppedBitmap, new Int32Rect((int)StructY0 - 20, 0, (int)(WidthStruct) + 30 + (int)(zoneCotation), (int)hauteurPlan));
                imgParam.Width = (int)(WidthStruct) + 30 + (int)(zoneCotation);
                imgParam.Height = (int)(hauteurPlan);

            }
            else
            {
                cropped2 = new CroppedBitmap(croppedBitmap, new Int32Rect(0, (int)StructX0 - 20, (int)largeurPlan, (int)(HeigthStruct) + 30 + (int)(zoneCotation)));
                imgParam.Width = (int)(largeurPlan);
                imgParam.Height = (int)(HeigthStruct) + 30 + (int)(zoneCotation);
            }

            BitmapEncoder bitmapEncoder = new PngBitmapEncoder();
            bitmapEncoder.Frames.Add(BitmapFrame.Create(cropped2));

            // Encoding to PNG and decoding with System.Drawing converts the WPF bitmap. The
            // decoded Bitmap is copied because a GDI+ Bitmap built from a stream needs that stream
            // to stay open, and this stream is disposed when the using block ends.
            using (System.IO.Stream stream = new MemoryStream())
            {
                bitmapEncoder.Save(stream);
                stream.Position = 0;
                Bitmap bitmap;
                using (Bitmap source = new Bitmap(stream))
                {
                    bitmap = new Bitmap(source);
                }

                imgParam.bitmap = bitmap;
                vueDessus.Close();

                return imgParam;

            }

        }

        public void reinitStructure()
        {

        }

        /// <summary>
        /// Only forwards to the window field's refresh.
        /// </summary>
        public void refreshCanva()
        {
            fenetre.refresh();
        }

        public enum Tools
        {
            Diagonale,
            None,
            Acces,
            Console,
            Franchissement,
            Stabilisateur,
            PassagePieton

        }

    }

    public class ParamConsole
    {
        public int taille;
        public Position activePosition;
        public float hauteurCouvreur;
        public string mode;

        /// <summary>
        /// Defaults are size 35, every position active and mode "add".
        /// </summary>
        public ParamConsole()
        {
            taille = 35;
            activePosition = Position.Toutes;
            mode = "add";
        }

        public ParamConsole(int taille, Position activePosition)
        {
            this.taille = taille;
            this.activePosition = activePosition;

        }

        /// <summary>
        /// The object initializer first runs the parameterless constructor, then overwrites taille,
        /// activePosition and mode with this instance's values.
        /// </summary>
        public ParamConsole copier()
        {

            return new ParamConsole{ taille = this.taille, activePosition = this.activePosition, mode = this.mode };
        }

        public enum Position
        {
            Droite, Gauche, Toutes
        }

    }

    public class ParamDegagement
    {
        public Action action;

        public ParamDegagement()
        {
            // New instances start with Unique.
            action = Action.Unique;
        }

        public ParamDegagement copier()
        {
            return new ParamDegagement { action = this.action };
        }

        public enum Action
        {
            Unique, Poutre, MoiseDiag, Suppr
        }
    }

    public class ParamDescenteDeCharge
    {

        public string couverture { get; set; }
        public string ouvrage { get; set; }
        public string regionVent { get; set; }
        public string coefSaison { get; set; }
        public string dureeChantier { get; set; }
        public string catTerrain { get; set; }
        public int chargeExploit { get; set; }

        /// <summary>
        /// Maps the stored codes "1" to "4" to duration labels; any other value, null included,
        /// gives an empty string.
        /// </summary>
        public string getDureeChantier()
        {
            string duree = "";

            if (dureeChantier == "1") //court
            {
                duree = "≤ 3 jours";
            }
            else if (dureeChantier == "2") //moyen
            {
                duree = "≤ 3 mois";
            }
            else if (dureeChantier == "3") //long
            {
                duree = "≤ 1 an";
            }
            else if (dureeChantier == "4") //permanent
            {
                duree = "> 1 an";
            }

            return duree;
        }


        /// <summary>
        /// Keeps "ouvert30" and "ouvert50" unchanged; every other value, null included, becomes
        /// "Ouverture_ferme".
        /// </summary>
        public string getStringOuvrage()
        {
            if (this.ouvrage == "ouvert30")
            {
                return "ouvert30";
            }
            else if (this.ouvrage == "ouvert50")
            {
                return "ouvert50";
            }
            else
            {
                return "Ouverture_ferme";
            }

        }

    }

    public class ParamStabilisateur
    {
        public int taille;
        public string mode;

        public ParamStabilisateur()
        {
            // Defaults are size 250 and mode "add".
            taille = 250;
            mode = "add";
        }

        public ParamStabilisateur(int taille)
        {
            this.taille = taille;
        }

        public ParamStabilisateur copier()
        {
            return new ParamStabilisateur {taille = this.taille, mode = this.mode };
        }
    }

}
