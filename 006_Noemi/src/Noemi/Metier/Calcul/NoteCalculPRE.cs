/*
 * Fills a calculation-note template for a PRE object. The constructor sets the template path and
 * builds a drawing form. majSignets then writes bookmark values in a fixed order: slab and tower
 * inputs, primary beam data, then the checks of the most loaded beam (PP_Max). After that it
 * inserts a drawing of that beam, writes the check of the most loaded tower and ends with a
 * conclusion. The beam image comes from the form's DessinPoutrelle control, which is opened only
 * while the bitmap is captured and rebuilt if an earlier call disposed it.
 */
using Noemi.Presentation;
using System;
using System.Collections.Generic;
using System.Text;

namespace Noemi.Metier.Calcul
{
    internal class NoteCalculPRE: NoteCalculBase
    {
        /// <summary>
        /// Source of every value written to the note; set once by the constructor.
        /// </summary>
        PRE pre;

        // Composant graphique du dessin des poutrelles
        FM_DessinPoutrelle fmDessinPoutrelle;
        /// <summary>
        /// Taken from fmDessinPoutrelle and refreshed each time the form is recreated, so
        /// getImagePoutrelle always draws on the form currently in use.
        /// </summary>
        DessinPoutrelle dessinPoutrelle;

        /// <summary>
        /// Images handed to addListeImagePoutrelle; cleared before each fill so a repeated call
        /// does not carry an older drawing along.
        /// </summary>
        List<ImagePoutrelle> listeImagePoutrelle;

        public NoteCalculPRE(PRE pre) 
        {
            // The template path is the base path joined to the value found under the resource key.
            pathNdcModele = Constante.CheminBase + fb.GetString("PATH_NdC_PRE");
            this.pre = pre;

            // The form is created here but only shown during majSignets.
            fmDessinPoutrelle = new FM_DessinPoutrelle(false);
            dessinPoutrelle = fmDessinPoutrelle.dessinPoutrelle;
            listeImagePoutrelle = new List<ImagePoutrelle>();
        }

        protected override void majSignets()
        {
            majSignetsCartouche();
            
            // Dalle
            ecrire_signet("Longueur", pre.StrWidth);
            ecrire_signet("Largeur", pre.StrHeight);
            ecrire_signet("Epaisseur", pre.charge.StrEpaisseurDalle);

            ecrire_signet("MasseVolBeton", pre.charge.StrMasseVolBeton);

            // Tour
            ecrire_signet("Hauteur", pre.StrHauteur);
            ecrire_signet("Qcf", pre.charge.StrChargeDalleBeton);
            ecrire_signet("Qca", pre.charge.StrChargeExecution);
            ecrire_signet("TypeTour1", pre.typeTour.Nom);

            // PP
            ecrire_signet("TypePP1", pre.typePoutrellePrimaire.Nom);
            ecrire_signet("NbAppPP1", pre.PP_Max.getNbApp().ToString());
            ecrire_signet("MrdPP2", pre.typePoutrellePrimaire.StrMrd);
            ecrire_signet("VrdPP2", pre.typePoutrellePrimaire.StrVrd);
            ecrire_signet("RrdPP2", pre.typePoutrellePrimaire.StrRrd);
            ecrire_signet("EPP", pre.typePoutrellePrimaire.StrE);
            ecrire_signet("IPP", pre.typePoutrellePrimaire.StrIcm4);
            ecrire_signet("HauteurPP", pre.typePoutrellePrimaire.StrHauteur);
            ecrire_signet("LargeurPP", pre.typePoutrellePrimaire.StrLargeur);
            ecrire_signet("PoidsPP", pre.typePoutrellePrimaire.StrPoids);

            // datas
            ecrire_signet("Lp", Lp.ToString("N2") + " m");
            ecrire_signet("ep", ep.ToString("N2") + " m");
            ecrire_signet("Ls", Ls.ToString("N2") + " m");
            ecrire_signet("es", es.ToString("N2") + " m");

            // Résultats

            // Verif Global PP
            ecrire_signet("PrCGlobal", pre.GlobalStrPrcMax);
            ecrireSignetVerif("VerifGlobal", pre.GlobalVerif);

            // PP Max
            Poutrelle ppMax = pre.PP_Max;
            ecrire_signet("NomPoutrellePrimaire", pre.typePoutrellePrimaire.Nom);
            ecrire_signet("TypePP2", pre.typePoutrellePrimaire.Nom);
            // With user-supplied manufacturer data the line cites that value in daN/m; otherwise
            // it marks q as the maximum computed support reaction.
            if (pre.isChargePreUser)
                ecrire_signet("qPP", ppMax.StrQ + ".   Données fabricant = " + pre.chargePreUser.ToString() + " daN/m");
            else
                ecrire_signet("qPP", ppMax.StrQ + ".   (Réaction d'appui maximale calculée)");

            ecrire_signet("MedPP", ppMax.StrMed);
            ecrire_signet("MrdPP", ppMax.StrMrd);
            ecrire_signet("PrCMedPP", ppMax.StrPrcMrd);
            ecrireSignetVerif("VerifMedPP", ppMax.VerifMrd);

            ecrire_signet("VedPP", ppMax.StrVed);
            ecrire_signet("VrdPP", ppMax.StrVrd);
            ecrire_signet("PrCVedPP", ppMax.StrPrcVrd);
            ecrireSignetVerif("VerifVedPP", ppMax.VerifVrd);

            ecrire_signet("RedPP", ppMax.StrRed);
            ecrire_signet("RrdPP", ppMax.StrRrd);
            ecrire_signet("PrCRedPP", ppMax.StrPrcRrd);
            ecrireSignetVerif("VerifRedPP", ppMax.VerifRrd);

            ecrire_signet("FPP", ppMax.StrF);
            ecrire_signet("FADENOMPP", ppMax._flAdmUser.ToString());
            ecrire_signet("FAPP", ppMax.StrFLA);
            ecrire_signet("PrCFPP", ppMax.StrPrcF);
            ecrireSignetVerif("VerifFPP", ppMax.VerifF);

            // Image
            if (fmDessinPoutrelle.IsDisposed)
            {
                fmDessinPoutrelle = new FM_DessinPoutrelle(false);
                dessinPoutrelle = fmDessinPoutrelle.dessinPoutrelle;
            }
            // Steps run in this order: show the form, compute the base ratio, draw and capture the
            // beam, pass the image list on, and only then close the form.
            fmDessinPoutrelle.Show();
            listeImagePoutrelle.Clear();
            fmDessinPoutrelle.dessinPoutrelle.calculRatioBase();

            listeImagePoutrelle.Add(new ImagePoutrelle("DessinPoutrelle", getImagePoutrelle(ppMax)));
            addListeImagePoutrelle(listeImagePoutrelle);

            fmDessinPoutrelle.Close();

            // Tour Max
            Tour tourMax = pre.tourMax;
            ecrire_signet("TypeTour2", pre.typeTour.Nom);

            ecrire_signet("Ped", tourMax.StrRed);
            ecrire_signet("Prd", tourMax.StrRrd);
            ecrire_signet("PrCPed", tourMax.StrPrcRrd);
            ecrireSignetVerif("VerifPed", tourMax.VerifRrd);            

            // The conclusion text comes from a resource string, with the success message when the
            // global check passes.
            if (pre.GlobalVerif)
            {
                ecrire_signet("Conclusion", fb.GetString("ConclusionNdC_OK"), true);
            }
            else
            {
                string erreurs = "";

                // Each failed check appends its label, with a comma only after the first; if both
                // the beam and the tower fail, the result is "PP label, T label", and that string
                // is placed into the KO format string.
                if (!ppMax.Verif)
                    erreurs += (erreurs.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_PP");

                if (!tourMax.VerifRrd)
                    erreurs += (erreurs.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_T");

                string strConclusionNon_OK = String.Format(fb.GetString("SF_ConclusionNdC_KO"), erreurs);

                ecrire_signet("Conclusion", strConclusionNon_OK, false);
            }
        }

        /// <summary>
        /// Draws the given beam on the shared drawing control, then returns that control's canvas
        /// as a bitmap, so it depends on the form having been shown and scaled first.
        /// </summary>
        private System.Drawing.Bitmap getImagePoutrelle(Poutrelle maPoutrelle)
        {
            dessinPoutrelle.dessiner(maPoutrelle, false);

            return dessinPoutrelle.GetBitmapCanva();
        }
    }
}
