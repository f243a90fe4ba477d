/*
 * Fills the calculation note for a CEP from its load data, its beam and tower types, and its
 * maximum primary beam, secondary beam and tower results. majSignets writes the sections in order:
 * dimensions and loads, beam properties, plywood spacing check, secondary then primary beam
 * checks, beam drawings, tower check, and finally a conclusion naming the failed elements. The
 * drawings come from a form created in the constructor. It is shown only while the two bitmaps are
 * captured and is closed afterwards.
 */
using Noemi.Presentation;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Windows.Controls;

namespace Noemi.Metier.Calcul
{
    internal class NoteCalculCEP : NoteCalculBase
    {
        private CEP cep;

        /// <summary>
        /// The form owns the DessinPoutrelle used for both images. The constructor also keeps a
        /// direct reference to it in dessinPoutrelle.
        /// </summary>
        Noemi.Presentation.FM_DessinPoutrelle fmDessinPoutrelle;
        Presentation.DessinPoutrelle dessinPoutrelle;

        List<ImagePoutrelle> listeImagePoutrelle;

        public NoteCalculCEP(CEP cep)
        {
            // The template path is the application base path followed by a resource string, so it
            // can differ by UI culture.
            this.pathNdcModele = Constante.CheminBase + fb.GetString("PATH_NdC_CEP");
            this.cep = cep;
            this.fmDessinPoutrelle = new Presentation.FM_DessinPoutrelle(false);
            this.dessinPoutrelle = fmDessinPoutrelle.dessinPoutrelle;
            this.listeImagePoutrelle = new List<ImagePoutrelle>();
        }

        protected override void majSignets()
        {
            this.majSignetsCartouche();
            ecrire_signet("Longueur", cep.StrWidth);
            ecrire_signet("Largeur", cep.StrHeight);
            ecrire_signet("Epaisseur", cep.charge.StrEpaisseurDalle);
            ecrire_signet("MasseVolBeton", cep.charge.StrMasseVolBeton);
            ecrire_signet("Hauteur", cep.StrHauteur);
            // N0 formats with no decimals and the current culture's group separator. For example,
            // 1234.6 becomes "1,235" in an English culture.
            ecrire_signet("Qcc", cep.getPoidsCoffrage().ToString("N0") + " daN/m²");
            ecrire_signet("Qcf", cep.charge.StrChargeDalleBeton);
            ecrire_signet("Qca", cep.charge.StrChargeExecution);
            ecrire_signet("TypeTour1", cep.typeTour.Nom);
            ecrire_signet("TypePP1", cep.typePoutrellePrimaire.Nom);
            ecrire_signet("NbAppPP1", cep.PP_Max.getNbApp().ToString());
            ecrire_signet("MrdPP2", cep.typePoutrellePrimaire.StrMrd);
            ecrire_signet("VrdPP2", cep.typePoutrellePrimaire.StrVrd);
            ecrire_signet("RrdPP2", cep.typePoutrellePrimaire.StrRrd);
            ecrire_signet("EPP", cep.typePoutrellePrimaire.StrE);
            ecrire_signet("IPP", cep.typePoutrellePrimaire.StrIcm4);
            ecrire_signet("HauteurPP", cep.typePoutrellePrimaire.StrHauteur);
            ecrire_signet("LargeurPP", cep.typePoutrellePrimaire.StrLargeur);
            ecrire_signet("PoidsPP", cep.typePoutrellePrimaire.StrPoids);
            ecrire_signet("TypePS1", cep.typePoutrelleSecondaire.Nom);
            ecrire_signet("NbAppPS1", cep.PS_Max.getNbApp().ToString());
            ecrire_signet("MrdPS2", cep.typePoutrelleSecondaire.StrMrd);
            ecrire_signet("VrdPS2", cep.typePoutrelleSecondaire.StrVrd);
            ecrire_signet("RrdPS2", cep.typePoutrelleSecondaire.StrRrd);
            ecrire_signet("EPS", cep.typePoutrelleSecondaire.StrE);
            ecrire_signet("IPS", cep.typePoutrelleSecondaire.StrIcm4);
            ecrire_signet("HauteurPS", cep.typePoutrelleSecondaire.StrHauteur);
            ecrire_signet("LargeurPS", cep.typePoutrelleSecondaire.StrLargeur);
            ecrire_signet("PoidsPS", cep.typePoutrelleSecondaire.StrPoids);
            ecrire_signet("TypeCP", MesTraductions.TypeCP + cep.cp.StrEpaisseur);
            // Lp, ep, Ls and es are base fields that the caller sets before creationNoteCalcul. If
            // left unset, they print as zero with two decimals.
            ecrire_signet("Lp", Lp.ToString("N2") + " m");
            ecrire_signet("ep", ep.ToString("N2") + " m");
            ecrire_signet("Ls", Ls.ToString("N2") + " m");
            ecrire_signet("es", es.ToString("N2") + " m");
            ecrire_signet("PrCGlobal", cep.GlobalStrPrcMax);
            this.ecrireSignetVerif("VerifGlobal", cep.GlobalVerif);
            ecrire_signet("EpCP", cep.cp.StrEpaisseur);
            // These raw doubles are concatenated using the current culture's default formatting,
            // whereas most other values come from preformatted Str properties.
            ecrire_signet("qCP", " " + cep.charge.ChargeDalleBeton + " + " + cep.charge.ChargeExecution + " = " + cep.charge.Strq);

            ecrire_signet("Entraxe", cep.cp.StrEntraxe);
            ecrire_signet("EntraxeMax", cep.cp.StrEntraxeMax);
            ecrire_signet("PrCEntraxe", cep.cp.StrPrcEntraxeMax);
            this.ecrireSignetVerif("VerifEntraxe", cep.cp.VerifEntraxe);

            // PS_Max supplies every secondary-beam check. Its load line shows (slab load +
            // execution load + formwork weight rounded to 2 places) × spacing.
            Poutrelle PS = cep.PS_Max;
            ecrire_signet("NomPoutrelleSecondaire", cep.typePoutrelleSecondaire.Nom);
            ecrire_signet("TypePS2", cep.typePoutrelleSecondaire.Nom);
            ecrire_signet("qPS", "(" + cep.charge.ChargeDalleBeton + " + " + cep.charge.ChargeExecution + " + " + Math.Round(cep.getPoidsCoffrage(), 2) + ") x " + cep.cp.Entraxe_m + " = " + PS.StrQ);
            ecrire_signet("MedPS", PS.StrMed);
            ecrire_signet("MrdPS", PS.StrMrd);
            ecrire_signet("PrCMedPS", PS.StrPrcMrd);
            this.ecrireSignetVerif("VerifMedPS", PS.VerifMrd);
            ecrire_signet("VedPS", PS.StrVed);
            ecrire_signet("VrdPS", PS.StrVrd);
            ecrire_signet("PrCVedPS", PS.StrPrcVrd);
            this.ecrireSignetVerif("VerifVedPS", PS.VerifVrd);
            ecrire_signet("RedPS", PS.StrRed);
            ecrire_signet("RrdPS", PS.StrRrd);
            ecrire_signet("PrCRedPS", PS.StrPrcRrd);
            this.ecrireSignetVerif("VerifRedPS", PS.VerifRrd);
            ecrire_signet("FPS", PS.StrF);
            ecrire_signet("FADENOMPS", PS._flAdmUser.ToString());
            ecrire_signet("FAPS", PS.StrFLA);
            ecrire_signet("PrCFPS", PS.StrPrcF);
            this.ecrireSignetVerif("VerifFPS", PS.VerifF);

            Poutrelle PP = cep.PP_Max;
            ecrire_signet("NomPoutrellePrimaire", cep.typePoutrellePrimaire.Nom);
            ecrire_signet("TypePP2", cep.typePoutrellePrimaire.Nom);
            // With exactly two supports, the primary load text cites the left and right secondary
            // reactions. Otherwise it divides the maximum PS reaction Red by the spacing.
            if (PS.getNbApp() == 2)
                ecrire_signet("qPP", "(" + this.fb.GetString("RedPsGauche") + " + " + this.fb.GetString("RedPsDroite") + ") / " + cep.cp.Entraxe_m + " = " + PP.StrQ);
            else
                ecrire_signet("qPP", this.fb.GetString("PS") + " Max Red / d = " + PS.Red + " / " + cep.cp.Entraxe_m + " = " + PP.StrQ);
            ecrire_signet("qPP", PP.StrQ);
            ecrire_signet("MedPP", PP.StrMed);
            ecrire_signet("MrdPP", PP.StrMrd);
            ecrire_signet("PrCMedPP", PP.StrPrcMrd);
            this.ecrireSignetVerif("VerifMedPP", PP.VerifMrd);
            ecrire_signet("VedPP", PP.StrVed);
            ecrire_signet("VrdPP", PP.StrVrd);
            ecrire_signet("PrCVedPP", PP.StrPrcVrd);
            this.ecrireSignetVerif("VerifVedPP", PP.VerifVrd);
            ecrire_signet("RedPP", PP.StrRed);
            ecrire_signet("RrdPP", PP.StrRrd);
            ecrire_signet("PrCRedPP", PP.StrPrcRrd);
            this.ecrireSignetVerif("VerifRedPP", PP.VerifRrd);
            ecrire_signet("FPP", PP.StrF);
            ecrire_signet("FADENOMPP", PP._flAdmUser.ToString());
            ecrire_signet("FAPP", PP.StrFLA);
            ecrire_signet("PrCFPP", PP.StrPrcF);
            this.ecrireSignetVerif("VerifFPP", PP.VerifF);

            this.fmDessinPoutrelle.Show(); //affichage obligatoire du dessin (bug du contrôle canvas prenant 1x1 si non affiché).
            // Cleared so that calling majSignets again sends only the two current drawings.
            this.listeImagePoutrelle.Clear();

            // The base ratio is computed once, after Show and before either beam is drawn.
            this.fmDessinPoutrelle.dessinPoutrelle.calculRatioBase();
            this.listeImagePoutrelle.Add(new ImagePoutrelle("DessinPoutrelleSecondaire", getImagePoutrelle(PS)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("DessinPoutrellePrimaire", getImagePoutrelle(PP)));
            this.addListeImagePoutrelle(this.listeImagePoutrelle);
            // Both bitmaps have already been captured by GetBitmapCanva before the form closes.
            this.fmDessinPoutrelle.Close(); //Fermeture de la fenêtre de dessin.

            // Only the most loaded tower is checked, comparing its reaction Red with its
            // resistance Rrd.
            Tour Tmax = cep.tourMax;
            ecrire_signet("TypeTour2", cep.typeTour.Nom);
             ecrire_signet("Ped", Tmax.StrRed);
            ecrire_signet("Prd", Tmax.StrRrd);
            ecrire_signet("PrCPed", Tmax.StrPrcRrd);
            this.ecrireSignetVerif("VerifPed", Tmax.VerifRrd);

            // When the global check passes, the OK conclusion goes through the bool overload.
            // Otherwise the failed parts are joined with ", " and passed to String.Format with the
            // SF_ConclusionNdC_KO resource string. For example, a failing PS and tower with a
            // passing PP give the PS text, then ", ", then the tower text.
            if (cep.GlobalVerif)
                this.ecrire_signet("Conclusion", fb.GetString("ConclusionNdC_OK"), true);
            else
            {
                string details = "";
                if (!PS.Verif)
                    details += fb.GetString("ConclusionNdC_PS");
                if (!PP.Verif)
                    details += (details.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_PP");
                if (!Tmax.VerifRrd)
                    details += (details.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_T");
                string strConcl = String.Format(fb.GetString("SF_ConclusionNdC_KO"), details);
                this.ecrire_signet("Conclusion", strConcl, false);
            }
        }

        /// <summary>
        /// Draws onto the shared canvas, replacing the previous drawing, and then captures it. The
        /// form must be shown so the canvas has its real size.
        /// </summary>
        private Bitmap getImagePoutrelle(Poutrelle maPoutrelle)
        {
            dessinPoutrelle.dessiner(maPoutrelle, false);
            return this.dessinPoutrelle.GetBitmapCanva();
        }
    }
}
