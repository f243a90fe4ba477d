/*
 * Provides the shared machinery for filling a calculation-note document. Subclasses set
 * pathNdcModele and implement majSignets, and the base routes each named value, check result,
 * colour, image or table to an IGNoteCalcul. creationNoteCalcul fixes the order: it stores the
 * IGNoteCalcul, writes the title-block bookmarks, runs majSignets, and only then asks IGNoteCalcul
 * to build the document from the template and output paths. ImageParam carries a bitmap with its
 * dimensions and scales them to fixed maximum extents while keeping the aspect ratio.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Resources;

namespace Noemi.Metier.Calcul
{
    public class ImageParam
    {
        /// <summary>
        /// The larger side takes its constant and the other side is scaled to match. A wide image
        /// can still get a height above heightMax: 600×500 gives 500 × 5960000 / 600 = 4966666.
        /// </summary>
        private const int widthMax = 5960000;
        private const int heightMax = 4168000;
        public string Name { get; set; }
        public Bitmap bitmap { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }

        /// <summary>
        /// When the image is taller than it is wide or square, the width is scaled from the height.
        /// For example, 300×600 gives 300 × 4168000 / 600 = 2084000. A height of 0 with a width of
        /// 0 or less throws DivideByZeroException. The product is computed as a long so it does not
        /// overflow.
        /// </summary>
        public int getWidthEchelle()
        {
            if (Width > Height)
                return widthMax;
            else
                return (int)((long)Width * heightMax / Height);
        }
        /// <summary>
        /// This mirrors getWidthEchelle. A square image takes the full height scale, matching its
        /// width.
        /// </summary>
        public int getHeightEchelle()
        {
            // For example, 600×300 gives 300 × 5960000 / 600 = 2980000, half the width, so the 2:1
            // ratio is kept. A width of 0 reaches this division only when the height is negative.
            if (Height >= Width)
                return heightMax;
            else
                return (int)((long)Height * widthMax / Width);
        }
    }
    public abstract class NoteCalculBase
    {
        /// <summary>
        /// ecrireSignetVerif writes one of these two labels, chosen by the check result.
        /// </summary>
        public const string STR_VERIF_OK = "< 100 % : OK";
        public const string STR_VERIF_KO = "> 100 % : X";
        protected ResourceManager fb;
        protected string pathNdcModele;
        protected IGNoteCalcul gNoteCalcul;
        public string Client;
        public string Chantier;
        public string Plan;
        public string Dossier;
        public string NumNC;
        public double Lp;
        public double ep;
        public double Ls;
        public double es;
        public Bitmap plan;

        public NoteCalculBase()
        {
            // Strings are looked up under the base name Noemi.MesTraductions in this assembly,
            // using the current UI culture. Subclasses use fb for template paths and conclusion
            // texts.
            this.fb = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        }

        public void creationNoteCalcul(IGNoteCalcul _gNoteCalcul, string pathNdcDoc)
        {
            // Every bookmark helper calls through gNoteCalcul, so it must be assigned first. Using
            // a helper before this method throws NullReferenceException.
            this.gNoteCalcul = _gNoteCalcul;
            
            majSignetsCartouche();
            this.majSignets(); // virtuel.
            // pathNdcModele must already be set by the subclass constructor. It is passed as the
            // template, and pathNdcDoc as the output.
            this.gNoteCalcul.creationNoteCalcul(pathNdcModele, pathNdcDoc);
        }

        protected void majSignetsCartouche()
        {
            S_WinReg s = S_WinReg.Instance;
            String adresse = s.getParamReg("Adresse1") + "\n" + s.getParamReg("Adresse2");
            // Client fills the "Entreprise" bookmark, and NumNC fills both NumNC1 and NumNC2. Null
            // fields are passed to AddSignet as they are.
            this.ecrire_signet("Entreprise", Client);
            this.ecrire_signet("Chantier", Chantier);
            this.ecrire_signet("Plan", Plan);
            this.ecrire_signet("Dossier", Dossier);
            this.ecrire_signet("NumNC1", NumNC);
            this.ecrire_signet("NumNC2", NumNC);
        }

        protected void ecrire_signet(string iNomSignet, string iValeur)
        {
            gNoteCalcul.AddSignet(iNomSignet, iValeur);
        }

        /// <summary>
        /// The overloads differ only in which IGNoteCalcul method they reach: the bool goes to
        /// AddSignetVerif and a hex colour string goes to AddSignetColor.
        /// </summary>
        protected void ecrire_signet(string iNomSignet, string iValeur, bool iVerif)
        {
            gNoteCalcul.AddSignetVerif(iNomSignet, iValeur, iVerif);
        }

        protected void ecrire_signet(string iNomSignet, string iValeur, string colorHexa)
        {
            gNoteCalcul.AddSignetColor(iNomSignet, iValeur, colorHexa);
        }

        protected void ecrireSignetVerif(string iNomSignet, bool iVerif)
        {
            if (iVerif)
                gNoteCalcul.AddSignetVerif(iNomSignet, STR_VERIF_OK, true);
            else
                gNoteCalcul.AddSignetVerif(iNomSignet, STR_VERIF_KO, false);
        }

        protected void ecrire_signet(string iNomSignet, Bitmap bitmap)
        {
            gNoteCalcul.AddSignetBitmap(iNomSignet, bitmap);
        }

        /// <summary>
        /// Unlike the other helpers, this one is public. It overwrites img.Name with the bookmark
        /// name before passing the ImageParam on.
        /// </summary>
        public void ecrire_signet(string iNomSignet, ImageParam img)
        {
            img.Name = iNomSignet;
            gNoteCalcul.AddSignetBitmap(iNomSignet, img);
        }
        

        protected void ecrire_signetImagePP(string iNomSignet, Bitmap bitmap)
        {
        }

        protected void ecrire_signetImagePS(string iNomSignet, Bitmap bitmap)
        {
        }
        

        protected void ecrire_signetImageSF(string iNomSignet, Bitmap bitmap)
        {
        }

        protected void ecrire_signetTab(string iNomSignet, DocumentFormat.OpenXml.Wordprocessing.Table tab)
        {
            gNoteCalcul.AddSignetTab(iNomSignet, tab);
        }

        protected void addListeTableauImagePoutrelle(List<TableauImagePoutrelle> listeTableauImagePoutrelle)
        {
            gNoteCalcul.addListeTableauImagePoutrelle(listeTableauImagePoutrelle);
        }

        protected void addListeTableauImagePoutrellePSF(List<TableauImagePoutrelle> listeTableauImagePoutrelle)
        {
            gNoteCalcul.addListeTableauImagePoutrellePSF(listeTableauImagePoutrelle);
        }

        protected void addListeImagePoutrelle(List<ImagePoutrelle> listeImagePoutrelle)
        {
            gNoteCalcul.addListeImagePoutrelle(listeImagePoutrelle);
        }

        protected void AddSignetListeTab(string iNomSignet, List<DocumentFormat.OpenXml.Wordprocessing.Table> listeTable)
        {
            gNoteCalcul.AddSignetListeTab(iNomSignet, listeTable);
        }

        protected void addListeTableauCasSpecifiqueEtai(List<TableauCasSpecifiqueEtaiement> listeTableauCasSpecifiqueEtai)
        {
            gNoteCalcul.addListeTableauCasSpecifiqueEtai(listeTableauCasSpecifiqueEtai);
        }
        
        /// <summary>
        /// Called by creationNoteCalcul after the title block and before the document is generated.
        /// An implementation writes every body bookmark its template uses.
        /// </summary>
        protected abstract void majSignets();
    }
}
