/*
 * Fills the bookmarks of a Word calculation-note template with the results held by an ICalculCEP
 * object. The constructor takes the template path from a resource string and copies the header
 * fields from the calculation. The majSignets override then writes load and section data, followed
 * by a block of values, ratios and verdicts for the beams returned by the Med, Ved, Red and F
 * maximum getters and for the maximum tower. Beam pictures are rendered one at a time on the
 * drawing control of a form; majSignets shows that form, draws through getImagePoutrelle, and
 * closes it at the end. The image and table lists are cleared and refilled on each call, then
 * handed to base-class methods that insert them.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using DocumentFormat.OpenXml.Wordprocessing;
using System.IO;
using System.Resources;
using System.Reflection;

namespace Noemi.Metier.Calcul
{
    public partial class NoteCalculVerif : NoteCalculBase
    {
        /// <summary>
        /// Resources of "Noemi.MesTraductions" in the executing assembly. They supply the template
        /// path in the constructor and the OK/KO conclusion texts in majSignets.
        /// </summary>
        private ResourceManager maRM;
        /// <summary>
        /// Source of every value written to the note. It is set once in the constructor and only
        /// read afterwards.
        /// </summary>
        private ICalculCEP calcCep;

        // objet dessinPoutrelle
        private Presentation.FM_DessinPoutrelle fmDessinPoutrelle;
        /// <summary>
        /// The drawing control of fmDessinPoutrelle, kept so getImagePoutrelle can draw without
        /// going through the form. majSignets reaches the same control as
        /// fmDessinPoutrelle.dessinPoutrelle when it calls calculRatioBase.
        /// </summary>
        private Presentation.DessinPoutrelle dessinPoutrelle;
        /// <summary>
        /// Detail tables with images for the primary, secondary and PSF beams that are not among
        /// the governing ones. All three kinds go into this one list.
        /// </summary>
        private List<TableauImagePoutrelle> listeTableauImagePoutrelle;
        /// <summary>
        /// Tables with images for the four governing PSF beams. The list is filled only when
        /// calcCep.ListPSF has entries; otherwise it stays empty.
        /// </summary>
        private List<TableauImagePoutrelle> listeTableauImagePoutrellePSF;
        /// <summary>
        /// The eight named images of the governing secondary and primary beams. Each is keyed by
        /// its name, such as "imgMedPS".
        /// </summary>
        private List<ImagePoutrelle> listeImagePoutrelle;
        /// <summary>
        /// Tables for every tower in ListPoteaux_Deta except MaxPoteaux.
        /// </summary>
        private List<TableauCasSpecifiqueEtaiement> listeTableauEtaiement;


        /// <summary>
        /// Reads the header data from the calculation once, here. Later changes to those calcCep
        /// properties do not reach the note unless a new instance is created.
        /// </summary>
        public NoteCalculVerif(ICalculCEP _calcCep, om_Liste _maListe)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            calcCep = _calcCep;
            // The resource value is appended to Constante.CheminBase as-is, so any path separator
            // must already be part of one of the two strings.
            this.pathNdcModele = Constante.CheminBase + maRM.GetString("PATH_NdC_CEP2");


            this.Dossier = calcCep.Ref_dossier;
            this.Client = calcCep.Nom_entreprise;
            this.Chantier = calcCep.Nom_chantier;
            this.NumNC = calcCep.Num_NdC;
            this.Plan = calcCep.Ref_ouvrage;
            // The drawing form is created here, with true as its argument, but it is only shown
            // inside majSignets. Its drawing control is captured right away for getImagePoutrelle.
            this.fmDessinPoutrelle = new Presentation.FM_DessinPoutrelle(true);
            this.dessinPoutrelle = fmDessinPoutrelle.dessinPoutrelle;
            // All four lists start empty. majSignets clears them again before refilling, so
            // repeated calls do not add duplicates.
            this.listeTableauImagePoutrelle = new List<TableauImagePoutrelle>();
            this.listeImagePoutrelle = new List<ImagePoutrelle>();
            this.listeTableauImagePoutrellePSF = new List<TableauImagePoutrelle>();
            this.listeTableauEtaiement = new List<TableauCasSpecifiqueEtaiement>();
        }

        /// <summary>
        /// Runs in this order: scalar bookmarks, governing-beam images, governing PSF tables,
        /// detail tables for the other beams and towers, the non-verified list, the conclusion, the
        /// summary tables, and finally closing the form. Every image must be drawn while the form
        /// is open, that is between Show and Close.
        /// </summary>
        protected override void majSignets()
        {
            // The formwork picture is written only when its file exists. Otherwise the
            // "ImgCoffrage" bookmark is left untouched.
            if (File.Exists(calcCep.ImgCoffragePath))
            {
                Bitmap bmp = new Bitmap(calcCep.ImgCoffragePath);
                ecrire_signet("ImgCoffrage", bmp);
            }
            
            // Each governing beam and the governing tower are fetched once into locals. The detail
            // loops below compare against these same values to skip beams already reported.
            PoutrelleMat MaxPSMed, MaxPSVed, MaxPSRed, MaxPSF, MaxPPMed, MaxPPVed, MaxPPRed, MaxPPF, MaxPPSFMed, MaxPPSFVed, MaxPPSFRed, MaxPPSFF;
            Tour MaxPoteaux;

            MaxPSMed = calcCep.GetPS_MedMax;
            MaxPSVed = calcCep.GetPS_VedMax;
            MaxPSRed = calcCep.GetPS_RedMax;
            MaxPSF = calcCep.GetPS_FMax;
            MaxPPMed = calcCep.GetPP_MedMax;
            MaxPPVed = calcCep.GetPP_VedMax;
            MaxPPRed = calcCep.GetPP_RedMax;
            MaxPPF = calcCep.GetPP_FMax;
            MaxPPSFMed = calcCep.GetPSF_MedMax;
            MaxPPSFVed = calcCep.GetPSF_VedMax;
            MaxPPSFRed = calcCep.GetPSF_RedMax;
            MaxPPSFF = calcCep.GetPSF_FMax;
            MaxPoteaux = calcCep.GetPoteauMax;

            // NTD : nouveau pour le ndc 20
            ecrire_signet("Qcc", calcCep.StrPoidsCoffrage);
            // Load data from InfoCharge goes in as preformatted strings; no conversion is done
            // here.
            ecrire_signet("EpaisseurDalle", calcCep.InfoCharge.StrEpaisseurDalle);
            ecrire_signet("Qcf", calcCep.InfoCharge.StrChargeDalleBeton);
            ecrire_signet("MasseVolBeton", calcCep.InfoCharge.StrMasseVolBeton);
            ecrire_signet("Qca", calcCep.InfoCharge.StrChargeExecution);
            // Reads GetPoteauMax again instead of using MaxPoteaux, which was filled from the same
            // getter just above.
            ecrire_signet("TypeTour1", calcCep.GetPoteauMax.getTypeTour().Nom);

            // Assemblage PRIMAIRE
            ecrire_signet("TypePP1", MaxPPMed.TypePoutrelle.Nom);
            // The primary-level section properties (Mrd, Vrd, Rrd, E, I, dimensions, weight) are
            // taken from the type of the Med governing primary beam only.
            ecrire_signet("MrdPP", MaxPPMed.TypePoutrelle.StrMrd);
            ecrire_signet("VrdPP", MaxPPMed.TypePoutrelle.StrVrd);
            ecrire_signet("RrdPP", MaxPPMed.TypePoutrelle.StrRrd);
            ecrire_signet("EPP", MaxPPMed.TypePoutrelle.StrE);
            ecrire_signet("IPP", MaxPPMed.TypePoutrelle.StrIcm4);
            ecrire_signet("HauteurPP", MaxPPMed.TypePoutrelle.StrHauteur);
            ecrire_signet("LargeurPP", MaxPPMed.TypePoutrelle.StrLargeur);
            ecrire_signet("PoidsPP", MaxPPMed.TypePoutrelle.StrPoids);

            // Assemblage SECONDAIRE
            ecrire_signet("TypePS1", MaxPSMed.TypePoutrelle.Nom);
            // Likewise, the secondary-level section properties come from the type of MaxPSMed
            // only.
            ecrire_signet("MrdPS", MaxPSMed.TypePoutrelle.StrMrd);
            ecrire_signet("VrdPS", MaxPSMed.TypePoutrelle.StrVrd);
            ecrire_signet("RrdPS", MaxPSMed.TypePoutrelle.StrRrd);
            ecrire_signet("EPS", MaxPSMed.TypePoutrelle.StrE);
            ecrire_signet("IPS", MaxPSMed.TypePoutrelle.StrIcm4);
            ecrire_signet("HauteurPS", MaxPSMed.TypePoutrelle.StrHauteur);
            ecrire_signet("LargeurPS", MaxPSMed.TypePoutrelle.StrLargeur);
            ecrire_signet("PoidsPS", MaxPSMed.TypePoutrelle.StrPoids);

            // Cornieres de protection
            ecrire_signet("TypeCP", MesTraductions.TypeCP + calcCep.InfoCP.StrEpaisseur);
            // The angle type text is the translated TypeCP label followed by the thickness string.
            ecrire_signet("EpCP", calcCep.InfoCP.StrEpaisseur);
            ecrire_signet("qCP", calcCep.InfoCharge.Strq);
            ecrire_signet("Entraxe", calcCep.InfoCP.StrEntraxe);
            ecrire_signet("EntraxeMax", calcCep.InfoCP.StrEntraxeMax);
            ecrire_signet("PrCEntraxe", calcCep.InfoCP.StrPrcEntraxeMax);
            // ecrireSignetVerif receives the boolean result of the check; how it is rendered
            // depends on the base class.
            ecrireSignetVerif("VerifEntraxe", calcCep.InfoCP.VerifEntraxe);

            // ---------------------------------
            // Poutrelle Secondaire MAX ---------
            // ---------------------------------
            ecrire_signet("idPS1", MaxPSMed.Id);

            // Builds the load formula as text: "(slab load + execution load + formwork weight) x
            // spacing = q". For example, 500, 150, "30 daN/m²" and 0.5 give "(500 + 150 + 30) x
            // 0.5 = " followed by StrQ. The unit is stripped only when the suffix is exactly "
            // daN/m²". The total shown is the beam's own StrQ, not a product computed here.
            ecrire_signet("qPS1", "(" + calcCep.InfoCharge.ChargeDalleBeton + " + "
                                        + calcCep.InfoCharge.ChargeExecution +  " + "
                                        + calcCep.StrPoidsCoffrage.Replace(" daN/m²", "") + ") x "
                                        + calcCep.InfoCP.Entraxe_m + " = " + MaxPSMed.StrQ);

            // Every beam block writes four bookmarks per check: the design effect, the resistance,
            // the ratio and the verdict. This covers moment (Med/Mrd), shear (Ved/Vrd) and
            // reaction (Red/Rrd); deflection uses F, FLA and PrcF instead.
            ecrire_signet("appPS1", MaxPSMed.StrCoordonnees);
            ecrire_signet("MedPS1", MaxPSMed.StrMed);
            ecrire_signet("MrdPS1", MaxPSMed.StrMrd);
            ecrire_signet("PrCMedPS1", MaxPSMed.StrPrcMrd);
            ecrireSignetVerif("VerifMedPS1", MaxPSMed.VerifMrd);
            ecrire_signet("VedPS1", MaxPSMed.StrVed);
            ecrire_signet("VrdPS1", MaxPSMed.StrVrd);
            ecrire_signet("PrCVedPS1", MaxPSMed.StrPrcVrd);
            ecrireSignetVerif("VerifVedPS1", MaxPSMed.VerifVrd);
            ecrire_signet("RedPS1", MaxPSMed.StrRed);
            ecrire_signet("RrdPS1", MaxPSMed.StrRrd);
            ecrire_signet("PrCRedPS1", MaxPSMed.StrPrcRrd);
            ecrireSignetVerif("VerifRedPS1", MaxPSMed.VerifRrd);
            ecrire_signet("FPS1", MaxPSMed.StrF);
            ecrire_signet("FAPS1", MaxPSMed.StrFLA);
            ecrire_signet("PrCFPS1", MaxPSMed.StrPrcF);
            ecrireSignetVerif("VerifFPS1", MaxPSMed.VerifF);

            // ------------------------------
            // Poutrelle Secondaire PS2 ------
            // ------------------------------
            ecrire_signet("idPS2", MaxPSVed.Id);
            // PS2 is the Ved governing beam. Its formula repeats the same loads and the same
            // InfoCP spacing as PS1; only the final StrQ differs.
            ecrire_signet("qPS2", "(" + calcCep.InfoCharge.ChargeDalleBeton + " + "
                                        + calcCep.InfoCharge.ChargeExecution +  " + "
                                        + calcCep.StrPoidsCoffrage.Replace(" daN/m²", "") + ") x "
                                        + calcCep.InfoCP.Entraxe_m + " = " + MaxPSVed.StrQ);
            ecrire_signet("appPS2", MaxPSVed.StrCoordonnees);
            ecrire_signet("MedPS2", MaxPSVed.StrMed);
            ecrire_signet("MrdPS2", MaxPSVed.StrMrd);
            ecrire_signet("PrCMedPS2", MaxPSVed.StrPrcMrd);
            ecrireSignetVerif("VerifMedPS2", MaxPSVed.VerifMrd);
            ecrire_signet("VedPS2", MaxPSVed.StrVed);
            ecrire_signet("VrdPS2", MaxPSVed.StrVrd);
            ecrire_signet("PrCVedPS2", MaxPSVed.StrPrcVrd);
            ecrireSignetVerif("VerifVedPS2", MaxPSVed.VerifVrd);
            ecrire_signet("RedPS2", MaxPSVed.StrRed);
            ecrire_signet("RrdPS2", MaxPSVed.StrRrd);
            ecrire_signet("PrCRedPS2", MaxPSVed.StrPrcRrd);
            ecrireSignetVerif("VerifRedPS2", MaxPSVed.VerifRrd);
            ecrire_signet("FPS2", MaxPSVed.StrF);
            ecrire_signet("FAPS2", MaxPSVed.StrFLA);
            ecrire_signet("PrCFPS2", MaxPSVed.StrPrcF);
            ecrireSignetVerif("VerifFPS2", MaxPSVed.VerifF);

            // -----------------------------
            // Poutrelle Secondaire PS3 -----
            // -----------------------------
            ecrire_signet("idPS3", MaxPSF.Id);
            // PS3 is the beam from GetPS_FMax. The bookmark numbers follow Med, Ved, F, Red, which
            // is not the order in which the locals were fetched.
            ecrire_signet("qPS3", "(" + calcCep.InfoCharge.ChargeDalleBeton + " + "
                                        + calcCep.InfoCharge.ChargeExecution +  " + "
                                        + calcCep.StrPoidsCoffrage.Replace(" daN/m²", "") + ") x "
                                        + calcCep.InfoCP.Entraxe_m + " = " + MaxPSF.StrQ);
            ecrire_signet("appPS3", MaxPSF.StrCoordonnees);
            ecrire_signet("MedPS3", MaxPSF.StrMed);
            ecrire_signet("MrdPS3", MaxPSF.StrMrd);
            ecrire_signet("PrCMedPS3", MaxPSF.StrPrcMrd);
            ecrireSignetVerif("VerifMedPS3", MaxPSF.VerifMrd);
            ecrire_signet("VedPS3", MaxPSF.StrVed);
            ecrire_signet("VrdPS3", MaxPSF.StrVrd);
            ecrire_signet("PrCVedPS3", MaxPSF.StrPrcVrd);
            ecrireSignetVerif("VerifVedPS3", MaxPSF.VerifVrd);
            ecrire_signet("RedPS3", MaxPSF.StrRed);
            ecrire_signet("RrdPS3", MaxPSF.StrRrd);
            ecrire_signet("PrCRedPS3", MaxPSF.StrPrcRrd);
            ecrireSignetVerif("VerifRedPS3", MaxPSF.VerifRrd);
            ecrire_signet("FPS3", MaxPSF.StrF);
            ecrire_signet("FAPS3", MaxPSF.StrFLA);
            ecrire_signet("PrCFPS3", MaxPSF.StrPrcF);
            ecrireSignetVerif("VerifFPS3", MaxPSF.VerifF);

            // -----------------------------
            // Poutrelle Secondaire PS4 -----
            // -----------------------------
            ecrire_signet("idPS4", MaxPSRed.Id);
            // PS4 is the beam from GetPS_RedMax.
            ecrire_signet("qPS4", "(" + calcCep.InfoCharge.ChargeDalleBeton + " + "
                                        + calcCep.InfoCharge.ChargeExecution +  " + "
                                        + calcCep.StrPoidsCoffrage.Replace(" daN/m²", "") + ") x "
                                        + calcCep.InfoCP.Entraxe_m + " = " + MaxPSRed.StrQ);
            ecrire_signet("appPS4", MaxPSRed.StrCoordonnees);
            ecrire_signet("MedPS4", MaxPSRed.StrMed);
            ecrire_signet("MrdPS4", MaxPSRed.StrMrd);
            ecrire_signet("PrCMedPS4", MaxPSRed.StrPrcMrd);
            ecrireSignetVerif("VerifMedPS4", MaxPSRed.VerifMrd);
            ecrire_signet("VedPS4", MaxPSRed.StrVed);
            ecrire_signet("VrdPS4", MaxPSRed.StrVrd);
            ecrire_signet("PrCVedPS4", MaxPSRed.StrPrcVrd);
            ecrireSignetVerif("VerifVedPS4", MaxPSRed.VerifVrd);
            ecrire_signet("RedPS4", MaxPSRed.StrRed);
            ecrire_signet("RrdPS4", MaxPSRed.StrRrd);
            ecrire_signet("PrCRedPS4", MaxPSRed.StrPrcRrd);
            ecrireSignetVerif("VerifRedPS4", MaxPSRed.VerifRrd);
            ecrire_signet("FPS4", MaxPSRed.StrF);
            ecrire_signet("FAPS4", MaxPSRed.StrFLA);
            ecrire_signet("PrCFPS4", MaxPSRed.StrPrcF);
            ecrireSignetVerif("VerifFPS4", MaxPSRed.VerifF);

            // ---------------------------
            // Poutrelle Primaire MAX ---------
            // ---------------------------
            ecrire_signet("idPP1", MaxPPMed.Id);
            // Primary beams take their load text from GetCharges instead of the
            // loads-times-spacing formula built for secondary beams.
            ecrire_signet("qPP1", MaxPPMed.GetCharges());
            ecrire_signet("appPP1", MaxPPMed.StrCoordonnees);
            ecrire_signet("MedPP1", MaxPPMed.StrMed);
            ecrire_signet("MrdPP1", MaxPPMed.StrMrd);
            ecrire_signet("PrCMedPP1", MaxPPMed.StrPrcMrd);
            ecrireSignetVerif("VerifMedPP1", MaxPPMed.VerifMrd);
            ecrire_signet("VedPP1", MaxPPMed.StrVed);
            ecrire_signet("VrdPP1", MaxPPMed.StrVrd);
            ecrire_signet("PrCVedPP1", MaxPPMed.StrPrcVrd);
            ecrireSignetVerif("VerifVedPP1", MaxPPMed.VerifVrd);
            ecrire_signet("RedPP1", MaxPPMed.StrRed);
            ecrire_signet("RrdPP1", MaxPPMed.StrRrd);
            ecrire_signet("PrCRedPP1", MaxPPMed.StrPrcRrd);
            ecrireSignetVerif("VerifRedPP1", MaxPPMed.VerifRrd);
            ecrire_signet("FPP1", MaxPPMed.StrF);
            ecrire_signet("FAPP1", MaxPPMed.StrFLA);
            ecrire_signet("PrCFPP1", MaxPPMed.StrPrcF);
            ecrireSignetVerif("VerifFPP1", MaxPPMed.VerifF);

            // ------------------------------
            // Poutrelle Primaire PP2 ------
            // ------------------------------
            ecrire_signet("idPP2", MaxPPVed.Id);
            // PP2 is the Ved governing primary beam.
            ecrire_signet("qPP2", MaxPPVed.GetCharges());
            ecrire_signet("appPP2", MaxPPVed.StrCoordonnees);
            ecrire_signet("MedPP2", MaxPPVed.StrMed);
            ecrire_signet("MrdPP2", MaxPPVed.StrMrd);
            ecrire_signet("PrCMedPP2", MaxPPVed.StrPrcMrd);
            ecrireSignetVerif("VerifMedPP2", MaxPPVed.VerifMrd);
            ecrire_signet("VedPP2", MaxPPVed.StrVed);
            ecrire_signet("VrdPP2", MaxPPVed.StrVrd);
            ecrire_signet("PrCVedPP2", MaxPPVed.StrPrcVrd);
            ecrireSignetVerif("VerifVedPP2", MaxPPVed.VerifVrd);
            ecrire_signet("RedPP2", MaxPPVed.StrRed);
            ecrire_signet("RrdPP2", MaxPPVed.StrRrd);
            ecrire_signet("PrCRedPP2", MaxPPVed.StrPrcRrd);
            ecrireSignetVerif("VerifRedPP2", MaxPPVed.VerifRrd);
            ecrire_signet("FPP2", MaxPPVed.StrF);
            ecrire_signet("FAPP2", MaxPPVed.StrFLA);
            ecrire_signet("PrCFPP2", MaxPPVed.StrPrcF);
            ecrireSignetVerif("VerifFPP2", MaxPPVed.VerifF);

            // -----------------------------
            // Poutrelle PP3 -----
            // -----------------------------
            ecrire_signet("idPP3", MaxPPF.Id);
            // PP3 is the beam from GetPP_FMax, which mirrors the PS3 numbering.
            ecrire_signet("qPP3", MaxPPF.GetCharges());
            ecrire_signet("appPP3", MaxPPF.StrCoordonnees);
            ecrire_signet("MedPP3", MaxPPF.StrMed);
            ecrire_signet("MrdPP3", MaxPPF.StrMrd);
            ecrire_signet("PrCMedPP3", MaxPPF.StrPrcMrd);
            ecrireSignetVerif("VerifMedPP3", MaxPPF.VerifMrd);
            ecrire_signet("VedPP3", MaxPPF.StrVed);
            ecrire_signet("VrdPP3", MaxPPF.StrVrd);
            ecrire_signet("PrCVedPP3", MaxPPF.StrPrcVrd);
            ecrireSignetVerif("VerifVedPP3", MaxPPF.VerifVrd);
            ecrire_signet("RedPP3", MaxPPF.StrRed);
            ecrire_signet("RrdPP3", MaxPPF.StrRrd);
            ecrire_signet("PrCRedPP3", MaxPPF.StrPrcRrd);
            ecrireSignetVerif("VerifRedPP3", MaxPPF.VerifRrd);
            ecrire_signet("FPP3", MaxPPF.StrF);
            ecrire_signet("FAPP3", MaxPPF.StrFLA);
            ecrire_signet("PrCFPP3", MaxPPF.StrPrcF);
            ecrireSignetVerif("VerifFPP3", MaxPPF.VerifF);

            // -----------------------------
            // Poutrelle PP4 -----
            // -----------------------------
            ecrire_signet("idPP4", MaxPPRed.Id);
            // PP4 is the beam from GetPP_RedMax.
            ecrire_signet("qPP4", MaxPPRed.GetCharges());
            ecrire_signet("appPP4", MaxPPRed.StrCoordonnees);
            ecrire_signet("MedPP4", MaxPPRed.StrMed);
            ecrire_signet("MrdPP4", MaxPPRed.StrMrd);
            ecrire_signet("PrCMedPP4", MaxPPRed.StrPrcMrd);
            ecrireSignetVerif("VerifMedPP4", MaxPPRed.VerifMrd);
            ecrire_signet("VedPP4", MaxPPRed.StrVed);
            ecrire_signet("VrdPP4", MaxPPRed.StrVrd);
            ecrire_signet("PrCVedPP4", MaxPPRed.StrPrcVrd);
            ecrireSignetVerif("VerifVedPP4", MaxPPRed.VerifVrd);
            ecrire_signet("RedPP4", MaxPPRed.StrRed);
            ecrire_signet("RrdPP4", MaxPPRed.StrRrd);
            ecrire_signet("PrCRedPP4", MaxPPRed.StrPrcRrd);
            ecrireSignetVerif("VerifRedPP4", MaxPPRed.VerifRrd);
            ecrire_signet("FPP4", MaxPPRed.StrF);
            ecrire_signet("FAPP4", MaxPPRed.StrFLA);
            ecrire_signet("PrCFPP4", MaxPPRed.StrPrcF);
            ecrireSignetVerif("VerifFPP4", MaxPPRed.VerifF);

            // -----------------------------
            // Tour
            // -----------------------------
            ecrire_signet("idTour", MaxPoteaux.Id);
            // The tower gets only the reaction check. Ped and Prd are its StrRed and StrRrd, with
            // the ratio and verdict after them.
            ecrire_signet("Ped", MaxPoteaux.StrRed);
            ecrire_signet("Prd", MaxPoteaux.StrRrd);
            ecrire_signet("PrCPed", MaxPoteaux.StrPrcRrd);
            ecrireSignetVerif("VerifPed", MaxPoteaux.VerifRrd);
            
            // The form is shown before any drawing and calculRatioBase is called before the first
            // dessiner. Keep this order when adding drawings.
            fmDessinPoutrelle.Show();
            // Clearing here keeps a second majSignets call from adding the eight images twice.
            this.listeImagePoutrelle.Clear();
            fmDessinPoutrelle.dessinPoutrelle.calculRatioBase();
            // Secondary beams are drawn with isPPSF false and primary beams with true. Each bitmap
            // is taken right after its own drawing, because every call redraws the same shared
            // control.
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgMedPS", getImagePoutrelle(MaxPSMed, false)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgVedPS", getImagePoutrelle(MaxPSVed, false)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgFPS", getImagePoutrelle(MaxPSF, false)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgRedPS", getImagePoutrelle(MaxPSRed, false)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgMedPP", getImagePoutrelle(MaxPPMed, true)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgVedPP", getImagePoutrelle(MaxPPVed, true)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgFPP", getImagePoutrelle(MaxPPF, true)));
            this.listeImagePoutrelle.Add(new ImagePoutrelle("imgRedPP", getImagePoutrelle(MaxPPRed, true)));
            // Hands the eight images to the base class, which places them under their names.
            this.addListeImagePoutrelle(listeImagePoutrelle);



            // All three table lists are cleared before refilling, for the same reason as
            // listeImagePoutrelle.
            this.listeTableauImagePoutrelle.Clear();
            this.listeTableauImagePoutrellePSF.Clear();
            this.listeTableauEtaiement.Clear();

            // The governing PSF tables exist only when ListPSF has entries. If it is empty, an
            // empty list still reaches addListeTableauImagePoutrellePSF.
            if (calcCep.ListPSF.Count > 0)
            {
                Bitmap imaBmp = getImagePoutrelle(MaxPPSFMed, true);
                // The createTabCasPart flag is false for primary and PSF beams and true only for
                // secondary beams.
                Table tabCas = createTabCasPart(MaxPPSFMed, false);
                this.listeTableauImagePoutrellePSF.Add(new TableauImagePoutrelle("PoutrellesSF", MaxPPSFMed.Id, TypePoutrelleTableau.sousFilante, tabCas, imaBmp));
                // imaBmp and tabCas are reused for each of the four governing PSF beams, in the
                // order Med, Ved, F, Red.
                imaBmp = getImagePoutrelle(MaxPPSFVed, true);
                tabCas = createTabCasPart(MaxPPSFVed, false);
                this.listeTableauImagePoutrellePSF.Add(new TableauImagePoutrelle("PoutrellesSF", MaxPPSFVed.Id, TypePoutrelleTableau.sousFilante, tabCas, imaBmp));
                imaBmp = getImagePoutrelle(MaxPPSFF, true);
                tabCas = createTabCasPart(MaxPPSFF, false);
                this.listeTableauImagePoutrellePSF.Add(new TableauImagePoutrelle("PoutrellesSF", MaxPPSFF.Id, TypePoutrelleTableau.sousFilante, tabCas, imaBmp));
                imaBmp = getImagePoutrelle(MaxPPSFRed, true);
                tabCas = createTabCasPart(MaxPPSFRed, false);
                this.listeTableauImagePoutrellePSF.Add(new TableauImagePoutrelle("PoutrellesSF", MaxPPSFRed.Id, TypePoutrelleTableau.sousFilante, tabCas, imaBmp));
            }



            // Primary detail beams that are one of the four governing beams are skipped, since
            // they already have a full block. For example, six beams with two of them governing
            // give four tables.
            foreach (PoutrelleMat maPoutre in calcCep.ListPP_Deta)
            {
                if (maPoutre != MaxPPMed && maPoutre != MaxPPVed && maPoutre != MaxPPRed && maPoutre != MaxPPF)
                {
                    Bitmap imaBmp = getImagePoutrelle(maPoutre, true);
                    Table tabCas = createTabCasPart(maPoutre, false);
                    this.listeTableauImagePoutrelle.Add(new TableauImagePoutrelle("VerifCasParticulierPP", maPoutre.Id, TypePoutrelleTableau.casPartPrimaire, tabCas, imaBmp));
                }
            }

            // The secondary detail beams use isPPSF false for the image and true for the table
            // flag, the reverse of the primary loop.
            foreach (PoutrelleMat maPoutre in calcCep.ListPS_Deta)
            {
                if (maPoutre != MaxPSMed && maPoutre != MaxPSVed && maPoutre != MaxPSRed && maPoutre != MaxPSF)
                {
                    Bitmap imaBmp = getImagePoutrelle(maPoutre, false);
                    Table tabCas = createTabCasPart(maPoutre, true);
                    this.listeTableauImagePoutrelle.Add(new TableauImagePoutrelle("VerifCasParticulierPS", maPoutre.Id, TypePoutrelleTableau.casPartSecondaire, tabCas, imaBmp));
                }
            }

            // PSF detail beams go into the same list as the primary and secondary ones, tagged
            // CasPartSousFilante. The list therefore holds primary, then secondary, then PSF
            // tables.
            foreach (PoutrelleMat maPoutre in calcCep.ListPSF_Deta)
            {
                if (maPoutre != MaxPPSFMed && maPoutre != MaxPPSFVed && maPoutre != MaxPPSFRed && maPoutre != MaxPPSFF)
                {
                    Bitmap imaBmp = getImagePoutrelle(maPoutre, true);
                    Table tabCas = createTabCasPart(maPoutre, false);
                    this.listeTableauImagePoutrelle.Add(new TableauImagePoutrelle("VerifCasParticulierPSF", maPoutre.Id, TypePoutrelleTableau.CasPartSousFilante, tabCas, imaBmp));
                }
            }

            // Both lists are handed over only after every loop above has finished filling them.
            addListeTableauImagePoutrelle(listeTableauImagePoutrelle);
            addListeTableauImagePoutrellePSF(listeTableauImagePoutrellePSF);

            // Each tower except the governing one gets its own table under
            // "VerifCasParticulierEtaiement".
            foreach (Tour tourDeta in calcCep.ListPoteaux_Deta)
            {
                if (tourDeta != MaxPoteaux)
                {
                    Table tabEtai = createTabEtaiement(tourDeta);
                    this.listeTableauEtaiement.Add(new TableauCasSpecifiqueEtaiement("VerifCasParticulierEtaiement", tourDeta.Id, tabEtai));
                }
            }
            addListeTableauCasSpecifiqueEtai(listeTableauEtaiement);

            // The table of non-verified items is built from ListNonVerif and written into its
            // bookmark.
            ecrire_signetTab("ListeCanNonVerif", createTabNonVerif(calcCep.ListNonVerif));


            // GlobalVerif selects the OK or KO conclusion text. The third argument passed with it
            // matches that verdict.
            if (calcCep.GlobalVerif)
                ecrire_signet("Conclusion", maRM.GetString("ConclusionNdC2_OK"), true);
            else
                ecrire_signet("Conclusion", maRM.GetString("ConclusionNdC2_KO"), false);

            // The summary tables use the full ListPS, ListPP and ListPoteaux, not the _Deta lists
            // used for the detail tables.
            ecrire_signetTab("TabResultPS", createTabPout(calcCep.ListPS));
            ecrire_signetTab("TabResultPP", createTabPout(calcCep.ListPP));
            ecrire_signetTab("TabResultVT", createTabVt(calcCep.ListPoteaux));

            // The form is closed only after the last drawing. Any new drawing call must sit before
            // this line.
            fmDessinPoutrelle.Close();
        }

        /// <summary>
        /// Draws one beam on the shared control and returns the control's canvas bitmap. Because
        /// the control is shared, calls must be sequential and each bitmap taken before the next
        /// drawing. isPPSF is true for primary and PSF beams.
        /// </summary>
        private Bitmap getImagePoutrelle(PoutrelleMat maPoutrelle, bool isPPSF)
        {
            dessinPoutrelle.dessiner(maPoutrelle, isPPSF);
            return dessinPoutrelle.GetBitmapCanva();
        }
    }

}
