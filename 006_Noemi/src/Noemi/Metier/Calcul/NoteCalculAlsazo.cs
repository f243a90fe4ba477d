/*
 * Fills the bookmarks of a Word calculation-note template for an Alsazo scaffold structure, using
 * the wind calculation, the structure and its controller passed to the constructor. The
 * constructor only stores these objects and sets the template path and the site-duration label.
 * The overridden majSignets then reads loads, wind values and dimensions and writes them as text,
 * images or generated tables through ecrire_signet, ecrire_signetTab and AddSignetListeTab,
 * inherited from NoteCalculBase. Most checks compare a computed load with a fixed admissible value
 * or one from a getCA… method, and are written as an "OK"/"X" mark or a French sentence. Column
 * tables come from getPoidsTotalMax, then createTabExt or createTabInt, which group columns with
 * identical values through setListePoteauPoids into PoteauPoids rows and show the heaviest total
 * in red.
 */
using PdfSharpCore.Drawing;
using Noemi.Controleur;
using Noemi.Metier.Volume;
using Noemi.Metier.Calcul;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using DocumentFormat.OpenXml.Wordprocessing;
using System.Windows;
using DocumentFormat.OpenXml;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// The bookmark writers, the template path field pathNdcModele and Plan come from
    /// NoteCalculBase. majSignets is the override that holds the document content, and every value
    /// it writes comes from calculVent, alsazo or controleur.
    /// </summary>
    class NoteCalculAlsazo: NoteCalculBase
    {
        om_CalculVent calculVent;
        om_AlsazoV2 alsazo;
        AlsazoControleur controleur;
        /// <summary>
        /// Site-duration label, written to three bookmarks. The constructor reads it once from
        /// paramDescente.getDureeChantier(), and setDureeChantier can replace it with one of four
        /// fixed labels. A later change to paramDescente shows up only if one of these two runs
        /// again.
        /// </summary>
        string dureeChantier;


        string fileName;

        /// <summary>
        /// Check tables for the console and for the most loaded beam. Each majSignets run clears
        /// the list and refills it, so it holds zero, one or two tables, and AddSignetListeTab
        /// receives it as one list.
        /// </summary>
        List<Table> listeTableElementSpecifique;


        /// <summary>
        /// Stores the inputs and derives the template path and the duration label. Nothing is
        /// written to the document at this point.
        /// </summary>
        public NoteCalculAlsazo(om_CalculVent _calculVent, om_AlsazoV2 _alsazo, AlsazoControleur _controleur, string _fileName)
        {
            calculVent = _calculVent;
            alsazo = _alsazo;
            controleur = _controleur;
            fileName = _fileName;
            // Joins Constante.CheminBase with the string that fb.GetString returns for the key
            // PATH_NdC_Alsazo, and stores the result in the inherited pathNdcModele.
            pathNdcModele = Constante.CheminBase + fb.GetString("PATH_NdC_Alsazo");
            // Taken at construction, before any majSignets call. Later edits to
            // paramDescente.dureeChantier do not reach the bookmarks unless setDureeChantier runs.
            dureeChantier = calculVent.paramDescente.getDureeChantier();
            listeTableElementSpecifique = new List<Table>();
        }

        /// <summary>
        /// Maps the code in paramDescente.dureeChantier to a label: "1" gives "&lt; 3 jours" and
        /// "4" gives "&gt; 1 an". Any other code, including null, reaches default and leaves the
        /// label set by the constructor in place.
        /// </summary>
        private void setDureeChantier()
        {
            switch(calculVent.paramDescente.dureeChantier)
            {
                case "1":
                    dureeChantier = "< 3 jours";
                    break;
                case "2":
                    dureeChantier = "< 3 mois";
                    break;
                case "3":
                    dureeChantier = "< 1 an";
                    break;
                case "4":
                    dureeChantier = "> 1 an";
                    break;
                default:
                    break;
            }

        }
        /// <summary>
        /// Writes every bookmark in one pass, in this order: address from the registry, dimensions,
        /// covering type, loads and ELU ratio, wind values, column tables, stability, floor and
        /// trapdoor checks, upright check, ledger check, console and beam tables, then couplers and
        /// anchorage. Values are formatted with ToString(), so the decimal separator follows the
        /// current culture. Several values are repeated under suffixed bookmark names (…2, …3,
        /// _titre).
        /// </summary>
        protected override void majSignets()
        {

            S_WinReg wr = S_WinReg.Instance;

            // The chargeExploit codes 1 to 6 map to 75, 150, 200, 300, 450 and 600. Any other code
            // leaves 0, and 0 then passes both the floor and the trapdoor checks below because it
            // is under every admissible value. Example: code 5 gives 450.
            int chargeExploitationTitre = 0;
            switch (calculVent.paramDescente.chargeExploit)
            {
                case 1:
                    chargeExploitationTitre = 75;
                    break;
                case 2:
                    chargeExploitationTitre = 150;
                    break;
                case 3:
                    chargeExploitationTitre = 200;
                    break;
                case 4:
                    chargeExploitationTitre = 300;
                    break;
                case 5:
                    chargeExploitationTitre = 450;
                    break;
                case 6:
                    chargeExploitationTitre = 600;
                    break;
            }

            // Default covering label. The idp values "bache", "filet" and "filet50" replace it,
            // the two net types with texts from fb.GetString, and any other idp keeps
            // "non-bâchée".
            string typeBache = "non-bâchée";

            if (alsazo.structure.optionAmarrage.typeBache.idp == "bache")
                typeBache = "bâchée";
            else if (alsazo.structure.optionAmarrage.typeBache.idp == "filet")
                typeBache = fb.GetString("FiletPoros2050Text");
            else if (alsazo.structure.optionAmarrage.typeBache.idp == "filet50")
                typeBache = fb.GetString("FiletPoros50Text");

            // The address and agency lines come from S_WinReg through getParamReg, not from the
            // calculation objects.
            ecrire_signet("Adresse1", wr.getParamReg("Adresse1"));
            ecrire_signet("Adresse2", wr.getParamReg("Adresse2"));
            ecrire_signet("Agence", wr.getParamReg("Agence"));

            // Length, last-floor height and width in metres, each written twice: once to a body
            // bookmark and once to a _titre bookmark.
            ecrire_signet("longueurTotale", alsazo.structure.getLongueurStructure().ToString()); // m
            ecrire_signet("hauteurDernierPlancher", alsazo.hauteurTout.ToString()); // m
            ecrire_signet("largeur", alsazo.structure.getLargeurStructure().ToString()); // m

            ecrire_signet("longueur_titre",  alsazo.structure.getLongueurStructure().ToString()); // m
            ecrire_signet("hauteur_titre", alsazo.hauteurTout.ToString()); // m
            ecrire_signet("largeur_titre", alsazo.structure.getLargeurStructure().ToString()); // m

            ecrire_signet("typeBacheStruct", typeBache);
            ecrire_signet("typeBacheStruct2", typeBache);
            ecrire_signet("typeBacheStruct3", typeBache);

            // The raw code is written here (for example 3), while its mapped value (200) goes to
            // chargeExploitation_titre, chargeExploitationValeur and chargeNominaleExploitation.
            ecrire_signet("chargeExploitation", alsazo.calculVent.paramDescente.chargeExploit.ToString());
            ecrire_signet("chargeExploitation_titre", chargeExploitationTitre.ToString());

            // The ELU total is written twice, once followed by " daN" and once as a bare number.
            ecrire_signet("chargeELU_calcul", Math.Round(alsazo.poidsPoteau.calculTotalELU, 2).ToString() + " daN");
            ecrire_signet("chargeExploitation_ELU", Math.Round( alsazo.poidsPoteau.calculTotalELU,2).ToString());
            // Divides the ELU total by 225 in float arithmetic. For example, 450 daN gives 2,
            // written rounded to two decimals.
            float resultatCalculELU = alsazo.poidsPoteau.calculTotalELU / 225f;
            ecrire_signet("resultatCalculELUPS", Math.Round(resultatCalculELU, 2).ToString());

            ecrire_signet("chargeExploitationValeur", chargeExploitationTitre.ToString());


            ecrire_signet("regionVent", alsazo.calculVent.paramDescente.regionVent);
            ecrire_signet("categorieTerrain", alsazo.calculVent.paramDescente.catTerrain);
            ecrire_signet("dureeChantier", dureeChantier);

            // The heaviest column over both lists is computed once and passed to both table
            // builders, so the red highlight marks the overall maximum. A table whose columns are
            // all lighter gets no red row.
            float poidsTotalMax = getPoidsTotalMax();
            ecrire_signetTab("tabPoteauxExt", createTabExt(poidsTotalMax));
            ecrire_signetTab("tabPoteauxInt", createTabInt(poidsTotalMax));
            // More than one column in the controller's most-loaded set selects the plural
            // conclusion text, and zero or one selects the singular text.
            if (controleur.countPoteauxIntExtPlusCharges() > 1)
            {
                ecrire_signet("conclusionPoteauIntExt", fb.GetString("conclusionPoteauIntExtPluriels"));
            }
            else
            {
                ecrire_signet("conclusionPoteauIntExt", fb.GetString("conclusionPoteauIntExtSingulier"));
            }
            ecrire_signet("poteauIntExt", controleur.poteauxIntExtPlusCharges() );
            // Writes poidsPoteau.calculTotal, not the calculTotalELU shown earlier, rounded to two
            // decimals.
            ecrire_signet("chargeMaxAAnalyser", Math.Round(alsazo.poidsPoteau.calculTotal, 2).ToString());

            ecrire_signet("regionVent2", alsazo.calculVent.paramDescente.regionVent);
            ecrire_signet("categorieTerrain2", alsazo.calculVent.paramDescente.catTerrain);
            ecrire_signet("dureeChantier2", dureeChantier);
            // region2Qpz and pressionDynamiqueDePointe both show pressionDynamiquePointe rounded
            // to two decimals.
            ecrire_signet("region2Qpz", Math.Round(calculVent.pressionDynamiquePointe,2).ToString());

            ecrire_signet("H", calculVent.hauteur.ToString());
            ecrire_signet("kr", Math.Round(calculVent.kr, 2).ToString());
            ecrire_signet("dureeChantier3", dureeChantier);
            ecrire_signet("coefRugosite", Math.Round(calculVent.coefRugosite, 2).ToString());

            // The orography and turbulence coefficients are written as the constant "1" rather
            // than read from calculVent.
            ecrire_signet("coefOrographie", "1");
            ecrire_signet("vitesseMoyenneM", Math.Round(calculVent.vitesseMoyenne, 2).ToString());
            // Multiplying m/s by 3.6 gives km/h. For example, 25 m/s becomes 90.
            ecrire_signet("vitesseMoyenneKm", Math.Round(calculVent.vitesseMoyenne * 3.6, 2).ToString());
            ecrire_signet("coefTurbulence", "1");
            ecrire_signet("intensiteTurbulence", Math.Round(alsazo.calculVent.intensiteTurbulence, 2).ToString());
            ecrire_signet("pressionDynamiqueDePointe", Math.Round(calculVent.pressionDynamiquePointe, 2).ToString());
            // A zero cs is shown as "NA" instead of 0; any non-zero value is rounded to two
            // decimals.
            if (calculVent.cs != 0) {
                ecrire_signet("coefEmplacement", Math.Round(calculVent.cs, 2).ToString()); } else { ecrire_signet("coefEmplacement","NA"); };
            ecrire_signet("ct", Math.Round(calculVent.ct, 2).ToString());
            ecrire_signet("pressionDensemble", Math.Round(calculVent.chargeSurface, 2).ToString());
            ecrire_signet("SurfanceInfluenceMax", Math.Round(calculVent.surfaceInfluence, 2).ToString()); // m²
            ecrire_signet("f", Math.Round(calculVent.chargeAncrage, 2).ToString());
            // The text for the building opening is looked up through fb.GetString using the key
            // from getStringOuvrage, and is written to two bookmarks.
            ecrire_signet("ouvertureBatiment", fb.GetString(calculVent.paramDescente.getStringOuvrage()));
            ecrire_signet("ouvertureBatiment2", fb.GetString(calculVent.paramDescente.getStringOuvrage()));

            
            ecrire_signet("numPlanNoemi", Plan);

            // phiEchaf and cfc are written without rounding, unlike most wind values around them.
            ecrire_signet("phiEchaf", calculVent.phiEchaf.ToString());

            ecrire_signet("CF", calculVent.cfc.ToString());

            // Stability check of the anchor load against 1733 daN, inclusive: 1733 passes and
            // 1733.01 fails. The unrounded load is compared, while the sentence shows it rounded
            // to two decimals.
            string verifConditonStabiliteEnsemble = "";
            if (calculVent.chargeAncrage <= 1733)
            {
                verifConditonStabiliteEnsemble = "La condition est vérifiée, " + Math.Round(calculVent.chargeAncrage,2).ToString() + "daN <= 1733daN.";
            }
            else
            {
                verifConditonStabiliteEnsemble = "La condition n\'est pas vérifiée, " + Math.Round(calculVent.chargeAncrage,2).ToString() + "daN > 1733daN.";
            }
            ecrire_signet("verifConditonStabiliteEnsemble", verifConditonStabiliteEnsemble);

            ecrire_signet("vueDeFace", controleur.getBitMapCanva());
            ecrire_signet("VueDuDessus", controleur.getBitMapCanVaVueDessus());

            string classePlancher = controleur.getClassePlancher();
            float trappeMax = controleur.getTrappeMax();
            string classeTrappe = controleur.getClasseTrappe();
            ecrire_signet("classePlancher", classePlancher);

            // Floor class "5" admits 450 daN/m². Any other value, null included, is treated as the
            // class 6 value of 600.
            int chargeAdmissible = 0;
            if (classePlancher == "5")
            {
                chargeAdmissible = 450;
            }
            else // classe 6
            {
                chargeAdmissible = 600;
            }

            // Trapdoor class "5" admits 450, and any other value gives 300. Example: with a mapped
            // load of 450 and a non-"5" class for both, the floor check passes (450 <= 600) but
            // the trapdoor check fails (450 > 300).
            int CAtrappe = 0;
            if (classeTrappe == "5")
            {
                CAtrappe = 450;
            }
            else
            {
                CAtrappe = 300;
            }


            ecrire_signet("chargeAdmissible", chargeAdmissible.ToString());
            ecrire_signet("dimensionTrappe",trappeMax.ToString());
            ecrire_signet("chargeNominaleExploitation", chargeExploitationTitre.ToString());

            // Both checks are inclusive, so a load equal to the admissible value counts as
            // verified. Both use the mapped load, not the raw code.
            string conditionPlatelage = "";
            if (chargeExploitationTitre <= chargeAdmissible)
            {
                conditionPlatelage = "La condition est vérifiée, " + chargeExploitationTitre.ToString() + "daN/m² <= " + chargeAdmissible.ToString() + "daN/m².";
            }
            else
            {
                conditionPlatelage = "La condition n\'est pas vérifiée, " + chargeExploitationTitre.ToString() + "daN/m² > " + chargeAdmissible.ToString() + "daN/m².";
            }
            ecrire_signet("verifConditionPlatelage", conditionPlatelage);

            string conditionPanatraps = "";
            if (chargeExploitationTitre <= CAtrappe)
            {
                conditionPanatraps = "La condition est vérifiée, " + chargeExploitationTitre.ToString() + "daN/m² <= " + CAtrappe.ToString() + "daN/m².";
            }
            else
            {
                conditionPanatraps = "La condition n\'est pas vérifiée, " + chargeExploitationTitre.ToString() + "daN/m² > " + CAtrappe.ToString() + "daN/m².";
            }
            ecrire_signet("verifConditionPanatraps", conditionPanatraps);

            // Filled only when the trapdoor check fails. Otherwise an empty string is written to
            // this bookmark.
            string texteChargeAdmissiblePanatraps = "";
            if (chargeExploitationTitre > CAtrappe)
            {
                texteChargeAdmissiblePanatraps = "La charge admissible des Panatraps (" 
                    + CAtrappe.ToString() + " daN/m²) étant inférieure à la charge d\'exploitation ("
                    + chargeExploitationTitre.ToString() + " daN/m²), il faut donc séparer la voie d\'accès à celle du plancher de travail en créant une maille séparée.";
            }
            ecrire_signet("texteChargeAdmissiblePanatraps", texteChargeAdmissiblePanatraps);

            // Upright capacity. A tarpaulin, or any idp containing "filet", gives 4 anchorages and
            // 2494 daN, and every other covering gives 8 anchorages and 1965 daN. The initial 2494
            // is always overwritten by one branch.
            float CA = 2494;
            string ancrage = "";
            if (alsazo.structure.optionAmarrage.typeBache.idp == "bache" || alsazo.structure.optionAmarrage.typeBache.idp.Contains("filet"))
            { 
                ancrage = "4"; 
                CA = 2494;
            }
            else
            {
                ancrage = "8"; 
                CA = 1965;
            }

            // The extra "F50505" argument is passed only when the truncated total exceeds CA,
            // whereas the OK/X mark and the sentence below compare the untruncated total. So a
            // total of 2494.6 against 2494 is written without the extra argument but marked "X".
            if (Math.Truncate(alsazo.poidsPoteau.calculTotal) > CA)
            {
                ecrire_signet("valeurMaxMontant", Math.Truncate(alsazo.poidsPoteau.calculTotal).ToString(), "F50505");
            }
            else 
            {
                ecrire_signet("valeurMaxMontant", Math.Truncate(alsazo.poidsPoteau.calculTotal).ToString());
            }
            ecrire_signet("ancrage", ancrage);
            ecrire_signet("valeurAdmissibleMontant", CA.ToString());
            string verifMontant = "";
            if (alsazo.poidsPoteau.calculTotal <= CA)
            {
                verifMontant = "OK";
            }
            else
            {
                verifMontant = "X";
            }
            ecrire_signet("valeurAdmissibleMontant2", CA.ToString());
            ecrire_signet("verifMontant", verifMontant);

            string verifConditionMontants = "";
            if (alsazo.poidsPoteau.calculTotal <= CA)
            {
                verifConditionMontants = "La condition est vérifiée, " + Math.Round(alsazo.poidsPoteau.calculTotal,2).ToString() + "daN <= " + CA.ToString() + "daN.";
            }
            else
            {
                verifConditionMontants = "La condition n\'est pas vérifiée, " + Math.Round(alsazo.poidsPoteau.calculTotal,2).ToString() + "daN > " + CA.ToString() + "daN.";
            }
            ecrire_signet("verifConditionMontants", verifConditionMontants);

            // Ledger length in centimetres: longueur when it is positive, otherwise largeur. A
            // zero or negative longueur therefore falls back to largeur.
            float longueurMoise = 0;
            if (alsazo.poidsMoise.longueur > 0)
            {
                longueurMoise = alsazo.poidsMoise.longueur;
            }
            else
            {
                longueurMoise = alsazo.poidsMoise.largeur;
            }
            // Divides by 100 to show metres; for example, 257 becomes 2.57.
            ecrire_signet("longueurMoise", (longueurMoise/100f).ToString());//cm -> m
            ecrire_signet("longueurMoise2", (longueurMoise/100f).ToString());

            // Under 200 cm the ledger is written as "normale", and from 200 cm on as "renforcée".
            string moiseNormaleRenforcee = "";
            if (longueurMoise < 200)
            {
                moiseNormaleRenforcee = "normale";
            }
            else
            {
                moiseNormaleRenforcee = "renforcée";
            }


            // Load per metre: the ledger total divided by the sum of largeur and longueur in
            // metres, both terms always included whichever length was chosen above. Example: 600
            // daN with largeur 0 and longueur 300 gives 600 / 3 = 200. If both are zero, the float
            // division gives infinity, or NaN for a zero total, instead of throwing.
            float chargeGlobaleMoise = alsazo.poidsMoise.calculTotal / ( alsazo.poidsMoise.largeur /100f + alsazo.poidsMoise.longueur /100f);

            ecrire_signet("moiseNormaleRenforcee", moiseNormaleRenforcee);
            ecrire_signet("moiseNormaleRenforcee2", moiseNormaleRenforcee);

            float caMoise = 0;
            // The cast to int drops any fraction of a centimetre before getCAMoise returns the
            // admissible value.
            caMoise = alsazo.poidsMoise.getCAMoise((int)longueurMoise);

            // Same pattern as the upright check: truncated value for the extra-argument case, full
            // value for the OK/X mark below.
            if (Math.Truncate(chargeGlobaleMoise) > caMoise)
            {
                ecrire_signet("valeurMaxMoise", Math.Truncate(chargeGlobaleMoise).ToString(), "F50505");
            }
            else
            {
                ecrire_signet("valeurMaxMoise", Math.Truncate(chargeGlobaleMoise).ToString());
            }
            
            ecrire_signet("valeurAdmissibleMoise", caMoise.ToString());
            string verifMoise = "";
            if (chargeGlobaleMoise <= caMoise)
            {
                verifMoise = "OK";
            }
            else
            {
                verifMoise = "X";
            }
            ecrire_signet("verifMoise", verifMoise);

            float taillePanacierMax = 0;
            taillePanacierMax = alsazo.structure.taillePanacierMax();
            ecrire_signet("taillePanacierMax", taillePanacierMax.ToString()); // m

            // Cleared so that repeated calls do not stack tables. The console table, when present,
            // always comes before the beam table.
            listeTableElementSpecifique.Clear();
            if (alsazo.containConsoleAll())
            {
                listeTableElementSpecifique.Add(createTabElementSpecifique(true));
            }
            if (alsazo.containFranchissement())
            {
                listeTableElementSpecifique.Add(createTabElementSpecifique(false));
            }

            AddSignetListeTab("verifElementSpecifique", listeTableElementSpecifique);

            // Details of the ledger and column loads used in the checks above, rounded to two
            // decimals. listePoteauxPlusCharges repeats the text written to poteauIntExt.
            ecrire_signet("surfaceInfluence", Math.Round(alsazo.poidsMoise.surfaceInfluenceTotal, 2).ToString()); // m²
            ecrire_signet("incidenceChargeExploitation2", Math.Round(alsazo.poidsMoise.poidsChargeExploitation, 2).ToString());
            ecrire_signet("incidencePoidsPropre2", Math.Round(alsazo.poidsMoise.poidsPropre, 2).ToString());
            ecrire_signet("chargeGlobaleMoise", Math.Round(chargeGlobaleMoise, 2).ToString());
            ecrire_signet("listePoteauxPlusCharges", controleur.poteauxIntExtPlusCharges());
            ecrire_signet("incidenceChargeExploitation3", Math.Round(alsazo.poidsPoteau.poidsChargeExploitation, 2).ToString());
            ecrire_signet("incidencePoidsPropre3", Math.Round(alsazo.poidsPoteau.poidsPropre, 2).ToString());
            ecrire_signet("chargeGlobaleMax", Math.Round(alsazo.poidsPoteau.calculTotal, 2).ToString());
            ecrire_signet("longueurMax", Math.Round(alsazo.calculVent.longueurMax, 2).ToString()); // m

            // A "bache" value in paramDescente.couverture doubles longueurMax, and any other value
            // quadruples it; for example, longueurMax 3.25 gives 6.5 or 13. This test reads
            // paramDescente.couverture, while the covering label and the anchorage use
            // optionAmarrage.typeBache.idp.
            int multiplicateurSurfaceInfluenceMax = 0;
            if(alsazo.calculVent.paramDescente.couverture == "bache")
            {
                multiplicateurSurfaceInfluenceMax = 2;
            }
            else 
            {
                multiplicateurSurfaceInfluenceMax = 4;
            }
            ecrire_signet("multiplicateurSurfaceInfluenceMax", multiplicateurSurfaceInfluenceMax.ToString());
            ecrire_signet("surfaceInfluenceMax", ( Math.Round(alsazo.calculVent.longueurMax, 2) * multiplicateurSurfaceInfluenceMax).ToString());
            ecrire_signet("pressionDynamiquePointe", Math.Round(alsazo.calculVent.chargeSurface, 2).ToString());
            ecrire_signet("SurfaceInfluenceMax2", (Math.Round(alsazo.calculVent.longueurMax, 2) * multiplicateurSurfaceInfluenceMax).ToString());
            // Maximum tension: chargeSurface rounded to two decimals, times surfaceInfluence
            // rounded to two decimals, times 1.5, in double. It uses calculVent.surfaceInfluence,
            // not the multiplied surface written above. Example: 50 × 4 × 1.5 = 300 daN, which
            // passes both the 2-bolt coupler limit (1360) and the 490 daN anchor limit.
            double EffortTractionMax = Math.Round(alsazo.calculVent.chargeSurface, 2) * Math.Round(alsazo.calculVent.surfaceInfluence, 2) * 1.5;
            ecrire_signet("EffortTractionMax", EffortTractionMax.ToString());

            // Coupler type "raccord1" gets 2 bolts and 1360 daN. Any other type gets 4 bolts and
            // 2600 daN.
            int NbBoulons = 0;
            if(alsazo.structure.optionAmarrage.typeRaccord.idp == "raccord1")
            {
                NbBoulons = 2;
            }
            else 
            {
                NbBoulons = 4;
            }

            ecrire_signet("NbBoulons", NbBoulons.ToString());
            ecrire_signet("NbBoulons2", NbBoulons.ToString());


            int EffortAdmissibleRaccord = 0;
            if (NbBoulons == 2)
            {
                EffortAdmissibleRaccord = 1360;
            }
            else
            {
                EffortAdmissibleRaccord = 2600;
            }
            ecrire_signet("EffortAdmissibleRaccord", EffortAdmissibleRaccord.ToString());
            string verifRaccord = "";
            // Fails only when the tension is strictly above the admissible force. Equality passes
            // and is printed with "<".
            if (EffortTractionMax > EffortAdmissibleRaccord)
            {
                verifRaccord = "La condition n\'est pas vérifiée, " + EffortTractionMax.ToString() + " daN > " + EffortAdmissibleRaccord.ToString() + " daN.";
            }
            else
            {
                verifRaccord = "La condition est vérifiée, " + EffortTractionMax.ToString() + " daN < " + EffortAdmissibleRaccord.ToString() + " daN.";
            }
            ecrire_signet("verifRaccord", verifRaccord);

            // The anchorage description uses the same tarpaulin-or-net test as the upright
            // capacity.
            string typeEncrage = "tubes et pitons";
            if (alsazo.structure.optionAmarrage.typeBache.idp == "bache" || alsazo.structure.optionAmarrage.typeBache.idp.Contains("filet"))
            {
                typeEncrage = "tubes platines avec raccords";
            }
            ecrire_signet("typeEncrage", typeEncrage);
            string verifAncrage = "";
            // Fixed 490 daN limit, with the same strict comparison as the coupler check. The
            // tension is printed without rounding.
            if (EffortTractionMax > 490)
            {
                verifAncrage = "La condition n\'est pas vérifiée, " + EffortTractionMax.ToString() + " daN > 490 daN.";
            }
            else
            {
                verifAncrage = "La condtion est vérifiée, " + EffortTractionMax.ToString() + " daN < 490 daN.";
            }
            ecrire_signet("verifAncrage", verifAncrage);
    }

        /// <summary>
        /// Returns the largest calculTotal across listePoteauxAr and listePoteauxAv, starting from
        /// 0, so empty lists or only non-positive totals give 0. PoteauPoids compares this float by
        /// exact equality, which matches because it is one of those same values.
        /// </summary>
        public float getPoidsTotalMax()
        {
            float poidsMax = 0;
            foreach (PoidsDetails p in controleur.listePoteauxAr) 
            {
                if (p.calculTotal > poidsMax) 
                {
                    poidsMax = p.calculTotal;
                }
            }
            foreach (PoidsDetails p in controleur.listePoteauxAv)
            {
                if (p.calculTotal > poidsMax)
                {
                    poidsMax = p.calculTotal;
                }
            }
            return (poidsMax);
        }
        /// <summary>
        /// Builds the exterior column table: a bold Arial header row, then one row per group from
        /// setListePoteauPoids over listePoteauxAv. Each row shows the column labels, the influence
        /// surface to three decimals, and the live load, self weight and total to two decimals.
        /// </summary>
        public Table createTabExt(float poidsMax)
        {
            Table table = new Table();
            TableRow tr1 = new TableRow();

            TableProperties tblProperties = new TableProperties();
            TableBorders tableBorders = new TableBorders();
            TopBorder topBorder = new TopBorder();
            topBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(topBorder);
            BottomBorder bottomBorder = new BottomBorder();
            bottomBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(bottomBorder);
            RightBorder rightBorder = new RightBorder();
            rightBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(rightBorder);
            LeftBorder leftBorder = new LeftBorder();
            leftBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(leftBorder);
            InsideHorizontalBorder insideHBorder = new InsideHorizontalBorder();
            insideHBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(insideHBorder);
            InsideVerticalBorder insideVBorder = new InsideVerticalBorder();
            insideVBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(insideVBorder);

            tblProperties.AppendChild(tableBorders);
            // Open XML pct widths are in fiftieths of a percent, so 5000 spans the full available
            // width.
            tblProperties.AppendChild(new TableWidth { Width = "5000", Type = TableWidthUnitValues.Pct });

            table.AppendChild(tblProperties);

            TableCell tc1 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Poteaux ext."))));
            TableCell tc2 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Surface d\'infl."))));
            TableCell tc3 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Charge d\'exploit."))));
            TableCell tc4 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Poids propre"))));
            TableCell tc5 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("TOTAL"))));

            tr1.Append(tc1);
            tr1.Append(tc2);
            tr1.Append(tc3);
            tr1.Append(tc4);
            tr1.Append(tc5);
            table.AppendChild(tr1);

            List<PoteauPoids> listePoteauPoids = new List<PoteauPoids>();
            // false selects listePoteauxAv. The empty list passed in is filled and returned.
            listePoteauPoids = setListePoteauPoids(false, listePoteauPoids, poidsMax);

            foreach (PoteauPoids poteau in listePoteauPoids)
            {
                TableRow tr2 = new TableRow();
                string indexsPoteaux = "";
                // Joins the group's indices in insertion order; for example, 2, 5 and 7 give "P2,
                // P5, P7".
                foreach (string index in poteau.listIndex)
                {
                    if (indexsPoteaux == "")
                    {
                        indexsPoteaux = "P" + index;
                    }
                    else
                    {
                        indexsPoteaux = indexsPoteaux + ", P" + index;
                    }
                }
                TableCell tc6 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new Bold() { Val = new OnOffValue(true) }),
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(indexsPoteaux))));
                TableCell tc7 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(Math.Round(poteau.surfaceInfluence,3) + " m²"))));
                TableCell tc8 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(Math.Round(poteau.chargeExploit,2) + " daN"))));
                TableCell tc9 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(Math.Round(poteau.poidsPropre, 2) + " daN"))));
                TableCell tc10 = new TableCell();
                Run totalRun;
                // The total is red and bold for a group flagged as carrying the overall maximum,
                // and bold only otherwise.
                if (poteau.isPoidsMax)
                {
                    Color color = new Color();
                    color.Val = "FF0000";
                    totalRun = new Run(
                        new RunProperties(
                            color,
                            new Bold() { Val = new OnOffValue(true) },
                            new RunFonts() { Ascii = "Arial" }
                            ),
                        new Text(Math.Round(poteau.calculTotal,2) + " daN")
                        );
                }
                else
                {
                    totalRun = new Run(
                        new RunProperties(
                            new Bold() { Val = new OnOffValue(true) },
                            new RunFonts() { Ascii = "Arial" }
                            ),
                        new Text(Math.Round(poteau.calculTotal, 2) + " daN")
                        );
                }
                tc10.AppendChild(
                    new Paragraph(
                        totalRun
                        )
                    );
                tr2.Append(tc6);
                tr2.Append(tc7);
                tr2.Append(tc8);
                tr2.Append(tc9);
                tr2.Append(tc10);

                table.AppendChild(tr2);
            }
            return (table);
        }

        /// <summary>
        /// Groups columns with equal values. Each PoidsDetails is compared, after rounding to two
        /// decimals, on influence surface, live load, self weight and total against the groups
        /// built so far. The first matching group gets its index appended; otherwise a new group
        /// starts. A group keeps the values of its first column, so totals of 812.344 and 812.341
        /// share one row showing the first. Groups follow order of first appearance, and the list
        /// argument is both mutated and returned.
        /// </summary>
        private List<PoteauPoids> setListePoteauPoids(bool isInt, List<PoteauPoids> listePoteauPoids, float poidsMax)
        {
            List<Noemi.Metier.Volume.PoidsDetails> listePoteaux = new List<Noemi.Metier.Volume.PoidsDetails>();
            // isInt true reads listePoteauxAr, and false reads listePoteauxAv.
            if (isInt)
            {
                listePoteaux = controleur.listePoteauxAr;
            }
            else
            {
                listePoteaux = controleur.listePoteauxAv;
            }

            foreach (Noemi.Metier.Volume.PoidsDetails p in listePoteaux)
            {
                bool modifExist = false;
                // Placeholder that is replaced when a match is found; if no match is found it is
                // discarded.
                PoteauPoids poteauModif = new PoteauPoids();
                foreach (PoteauPoids p2 in listePoteauPoids)
                {
                    if (Math.Round(p.surfaceInfluence, 2) == Math.Round(p2.surfaceInfluence, 2) &&
                                    Math.Round(p.poidsChargeExploitation, 2) == Math.Round(p2.chargeExploit, 2) &&
                                    Math.Round(p.poidsPropre, 2) == Math.Round(p2.poidsPropre, 2) &&
                                    Math.Round(p.calculTotal, 2) == Math.Round(p2.calculTotal, 2))
                    {
                        modifExist = true;
                        poteauModif = p2;
                        break;
                    }
                }

                if (modifExist)
                {
                    poteauModif.listIndex.Add(p.index.ToString());
                }
                else
                {
                    // isPoidsMax is decided here from this first column only. Columns merged into
                    // the group later do not change it.
                    listePoteauPoids.Add(new PoteauPoids(p.index.ToString(), p.surfaceInfluence, p.poidsChargeExploitation, p.poidsPropre, p.calculTotal, poidsMax));
                }
            }

            return (listePoteauPoids);
        }
        /// <summary>
        /// One row of a column table: the values shared by the group and the indices of every
        /// column that has them.
        /// </summary>
        public class PoteauPoids
        {
            public List<string> listIndex = new List<string>();

            public float surfaceInfluence;

            public float chargeExploit;
            public float poidsPropre;
            public float calculTotal;
            public bool isPoidsMax;

            /// <summary>
            /// Leaves listIndex empty and every value at its default.
            /// </summary>
            public PoteauPoids ()
            {

            }

            public PoteauPoids(String _index, float _surfaceInfluence, float  _chargeExploit, float _poidsPropre, float _calculTotal, float poidsMax)
            {
                listIndex.Add(_index);
                this.surfaceInfluence = _surfaceInfluence;
                this.chargeExploit = _chargeExploit;
                this.poidsPropre = _poidsPropre;
                this.calculTotal = _calculTotal;
                // Exact float equality with the maximum from getPoidsTotalMax. Groups in either
                // table whose first total equals it are all flagged.
                if (poidsMax == calculTotal)
                {
                    this.isPoidsMax = true;
                }
                else {
                    this.isPoidsMax = false;
                }
            }
      }
      /// <summary>
      /// Builds a three-row check table, for the console when isConsole is true or for
      /// poidsPoutrePlusCharge otherwise. The rows are a title row, a shaded header row, and one
      /// "Répartie" row with the truncated weight, the admissible value and an OK/X mark.
      /// </summary>
      private Table createTabElementSpecifique(bool isConsole) {
            Table table = new Table();
            TableRow tr1 = new TableRow();
            TableRow tr2 = new TableRow();
            TableRow tr3 = new TableRow();

            TableRowProperties tableRowProperties1 = new TableRowProperties();
            // Exact row heights in twentieths of a point: 289 is about 14.45 pt and 550 is 27.5
            // pt.
            TableRowHeight tableRowHeight1 = new TableRowHeight(){ Val = (UInt32Value)289U, HeightType = new EnumValue<HeightRuleValues>() };
            tableRowHeight1.HeightType.Value = HeightRuleValues.Exact;

            tableRowProperties1.Append(tableRowHeight1);

            tr1.Append(tableRowProperties1);

            TableRowProperties tableRowProperties2 = new TableRowProperties();
            TableRowHeight tableRowHeight2 = new TableRowHeight(){ Val = (UInt32Value)550U, HeightType = new EnumValue<HeightRuleValues>() };
            tableRowHeight2.HeightType.Value = HeightRuleValues.Exact;

            tableRowProperties2.Append(tableRowHeight2);

            tr2.Append(tableRowProperties2);

            TableRowProperties tableRowProperties3 = new TableRowProperties();
            TableRowHeight tableRowHeight3 = new TableRowHeight(){ Val = (UInt32Value)289U, HeightType = new EnumValue<HeightRuleValues>() };
            tableRowHeight3.HeightType.Value = HeightRuleValues.Exact;

            tableRowProperties3.Append(tableRowHeight3);

            tr3.Append(tableRowProperties3);

            TableProperties tblProperties = new TableProperties();
            TableBorders tableBorders = new TableBorders();
            TopBorder topBorder = new TopBorder();
            topBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(topBorder);
            BottomBorder bottomBorder = new BottomBorder();
            bottomBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(bottomBorder);
            RightBorder rightBorder = new RightBorder();
            rightBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(rightBorder);
            LeftBorder leftBorder = new LeftBorder();
            leftBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(leftBorder);
            InsideHorizontalBorder insideHBorder = new InsideHorizontalBorder();
            insideHBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(insideHBorder);
            InsideVerticalBorder insideVBorder = new InsideVerticalBorder();
            insideVBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(insideVBorder);

            tblProperties.AppendChild(tableBorders);
            // 4418 fiftieths of a percent is 88.36 % of the available width.
            tblProperties.AppendChild(new TableWidth { Width = "4418", Type = TableWidthUnitValues.Pct });

            table.AppendChild(tblProperties);
            // Restart on the first title cell and Continue on the next two merge these three cells
            // into one that holds the title. The fourth cell restarts its own merge for "ELU".
            TableCellProperties tableCellProperties1 = new TableCellProperties(new HorizontalMerge(){ Val = MergedCellValues.Restart });
            TableCellProperties tableCellProperties2 = new TableCellProperties(new HorizontalMerge(){ Val = MergedCellValues.Continue });
            TableCellProperties tableCellProperties3 = new TableCellProperties(new HorizontalMerge(){ Val = MergedCellValues.Continue });

            string titre;
            float longueur = 0;
            if (isConsole)
            {

                // The console title uses the smaller of longueur and largeur (in cm) shown in
                // metres, and keeps that value for getCAConsole; equal values take largeur.
                // Example: 150 by 300 gives "Console de 1.5 m" and getCAConsole(1.5), with the
                // separator following the culture.
                if (alsazo.poidsConsole.longueur < alsazo.poidsConsole.largeur)
                {
                    titre = "Console de " + (alsazo.poidsConsole.longueur / 100f).ToString() + " m";
                    longueur = alsazo.poidsConsole.longueur;
                }
                else
                {
                    titre = "Console de " + (alsazo.poidsConsole.largeur / 100f).ToString() + " m";
                    longueur = (alsazo.poidsConsole.largeur);
                }
            }
            else
            {
                // For a beam, longueur stays 0. The beam's own length appears in the title and is
                // passed to getCAPoutre as an int.
                titre = "Poutre de " + (alsazo.poidsPoutrePlusCharge.longueur / 100f).ToString() + " m";
            }

            TableCell tableCell1 = new TableCell(new Paragraph(new Run(new Text(titre))), tableCellProperties1);
            TableCell tableCell2 = new TableCell(new Paragraph(new Run(new Text(""))), tableCellProperties2);
            TableCell tableCell3 = new TableCell(new Paragraph(new Run(new Text(""))), tableCellProperties3);
            TableCell tableCell4 = new TableCell(
                new TableCellProperties(
                    new HorizontalMerge()
                    {
                        Val = MergedCellValues.Restart
                    }),
                new Paragraph(
                    new Run(
                        new RunProperties(
                            new Bold()
                            {
                                Val = new OnOffValue(true)
                            }),
                            new RunProperties(new RunFonts()
                            {
                                Ascii = "arial"
                            }),
                            new Text("ELU")
                            )));

            tr1.AppendChild(tableCell1);
            tr1.AppendChild(tableCell2);
            tr1.AppendChild(tableCell3);
            tr1.AppendChild(tableCell4);

            // Header cells are shaded, vertically and horizontally centred, in bold white Arial.
            // Their widths of 1994, 1284, 1188 and 1540 are in fiftieths of a percent.
            TableCell tc1 = new TableCell(
                    new TableCellProperties(
                        new TableCellWidth()
                        {
                            Type = TableWidthUnitValues.Pct,
                            Width = "1994"
                        }),
                    new TableCellProperties(
                        new TableCellVerticalAlignment()
                        {
                            Val = TableVerticalAlignmentValues.Center
                        }),
                        new Shading()
                        {
                            Fill = "16365c"
                        },
                        new Paragraph(
                            new ParagraphProperties(
                                new Justification()
                                {
                                    Val = JustificationValues.Center
                                }
                                ),
                                new Run(
                                    new RunProperties(
                                        new RunFonts()
                                        {
                                            Ascii = "arial"
                                        },
                                        new Color()
                                        {
                                            Val = "ffffff"
                                        },
                                        new Bold()
                                        {
                                            Val = new OnOffValue(true)
                                        }),
                                    new Text("Type d'effort"))));
            TableCell tc2 = new TableCell();
            tc2.Append(
                        new TableCellProperties(
                            new TableCellWidth()
                            {
                                Type = TableWidthUnitValues.Pct,
                                Width = "1284"
                            }),
                        new TableCellProperties(
                            new TableCellVerticalAlignment()
                            {
                                Val = TableVerticalAlignmentValues.Center
                            }),
                            new Shading()
                            {
                                Fill = "16365c"
                            },
                            new Paragraph(
                                new ParagraphProperties(
                                    new Justification()
                                    {
                                        Val = JustificationValues.Center
                                    }
                                    ),
                                    new Run(
                                        new RunProperties(
                                        new RunFonts()
                                        {
                                            Ascii = "arial"
                                        },
                                        new Color()
                                        {
                                            Val = "ffffff"
                                        },
                                        new Bold() { Val = new OnOffValue(true) }),
                                        new Text("Valeur Max [daN]"))));
            TableCell tc3 = new TableCell();
            tc3.Append(
                        new TableCellProperties(
                            new TableCellWidth()
                            {
                                Type = TableWidthUnitValues.Pct,
                                Width = "1188"
                            }),
                        new TableCellProperties(
                            new TableCellVerticalAlignment()
                            {
                                Val = TableVerticalAlignmentValues.Center
                            }),
                            new Shading()
                            {
                                Fill = "16365c"
                            },
                            new Paragraph(
                                new ParagraphProperties(
                                    new Justification()
                                    {
                                        Val = JustificationValues.Center
                                    }
                                    ),
                                    new Run(
                                        new RunProperties(
                                        new RunFonts()
                                        {
                                            Ascii = "arial"
                                        },
                                        new Color()
                                        {
                                            Val = "ffffff"
                                        },
                                        new Bold()
                                        {
                                            Val = new OnOffValue(true)
                                        }),
                                        new Text("Valeur admissible [daN]"))));
            TableCell tc4 = new TableCell();
            tc4.Append(
                        new TableCellProperties(
                            new TableCellWidth()
                            {
                                Type = TableWidthUnitValues.Pct,
                                Width = "1540"
                            }),
                        new TableCellProperties(
                            new TableCellVerticalAlignment()
                            {
                                Val = TableVerticalAlignmentValues.Center
                            }),
                            new Shading()
                            {
                                Fill = "16365c"
                            },
                            new Paragraph(
                                new ParagraphProperties(
                                    new Justification()
                                    {
                                        Val = JustificationValues.Center
                                    }
                                    ),
                                    new Run(
                                    new RunProperties(new RunFonts()
                                    {
                                        Ascii = "arial"
                                    },
                                        new Color()
                                        {
                                            Val = "ffffff"
                                        },
                                        new Bold()
                                        {
                                            Val = new OnOffValue(true)
                                        }),
                                        new Text("Vérif"))));
            tr2.AppendChild(tc1);
            tr2.AppendChild(tc2);
            tr2.AppendChild(tc3);
            tr2.AppendChild(tc4);

            TableCell tc5 = 
                    new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(new RunFonts()
                                    {
                                        Ascii = "arial"
                                    }),
                                    new Text("Répartie"))),
                            new TableCellProperties(
                                new ParagraphProperties(
                                    new Justification()
                                    {
                                        Val = JustificationValues.Center
                                    }
                                    )
                                )
                            );

            // The weight is shown truncated, so 812.9 becomes 812, while the check below compares
            // the full value.
            string poids;
            if (isConsole)
            {
                poids = Math.Truncate(alsazo.poidsConsole.calculTotal).ToString();
            }
            else
            {
                poids = Math.Truncate(alsazo.poidsPoutrePlusCharge.calculTotal).ToString();
            }
            TableCell tc6 =
                    new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(new RunFonts()
                                    {
                                        Ascii = "arial"
                                    }),
                                    new Text( poids))),
                            new TableCellProperties(
                                new ParagraphProperties(
                                    new Justification()
                                    {
                                        Val = JustificationValues.Left
                                    }
                                    )
                                )
                            );
            string caConsoleOuPoutre;
            if (isConsole)
            {
                // The admissible value is written after "<" and a run of spaces. The console
                // length is converted from cm to m before the lookup.
                caConsoleOuPoutre = "<             " + alsazo.poidsConsole.getCAConsole(longueur/100f).ToString();
            }
            else
            {
                caConsoleOuPoutre = "<             " + alsazo.poidsConsole.getCAPoutre((int)alsazo.poidsPoutrePlusCharge.longueur).ToString();
            }
            TableCell tc7 =
                    new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(new RunFonts()
                                    {
                                        Ascii = "arial"
                                    }),
                                    new Text( caConsoleOuPoutre))),
                            new TableCellProperties(
                                new ParagraphProperties(
                                    new Justification()
                                    {
                                        Val = JustificationValues.Left
                                    }
                                    )
                                )
                            );


            string verif = "";
            // "X" when the total is strictly above the admissible value; equality gives "OK".
            if (isConsole)
            {
                if (alsazo.poidsConsole.calculTotal > alsazo.poidsConsole.getCAConsole(longueur / 100f))
                {
                    verif = "X";
                }
                else
                {
                    verif = "OK";
                }
            }
            else if (alsazo.poidsPoutrePlusCharge.calculTotal > alsazo.poidsPoutrePlusCharge.getCAPoutre((int)alsazo.poidsPoutrePlusCharge.longueur))
            {
                verif = "X";
            }
            else
            {
                verif = "OK";
            }
            TableCell tc8 =
                    new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(new RunFonts()
                                    {
                                        Ascii = "arial"
                                    }),
                                    new Text( verif))),
                            new TableCellProperties(
                                new ParagraphProperties(
                                    new Justification()
                                    {
                                        Val = JustificationValues.Center
                                    }
                                    )
                                )
                            );

            tr3.AppendChild(tc5);
            tr3.AppendChild(tc6);
            tr3.AppendChild(tc7);
            tr3.AppendChild(tc8);

            // Rows are appended after the table properties, which were added to the table first.
            table.AppendChild(tr1);
            table.AppendChild(tr2);
            table.AppendChild(tr3);
            return (table);
        }

        /// <summary>
        /// Same layout as createTabExt, but with the "Poteaux int." header and groups from
        /// listePoteauxAr. The red highlight still refers to the maximum over both lists.
        /// </summary>
        public Table createTabInt(float poidsMax)
        {
            Table table = new Table();
            TableRow tr1 = new TableRow();

            TableProperties tblProperties = new TableProperties();
            TableBorders tableBorders = new TableBorders();
            TopBorder topBorder = new TopBorder();
            topBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(topBorder);
            BottomBorder bottomBorder = new BottomBorder();
            bottomBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(bottomBorder);
            RightBorder rightBorder = new RightBorder();
            rightBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(rightBorder);
            LeftBorder leftBorder = new LeftBorder();
            leftBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(leftBorder);
            InsideHorizontalBorder insideHBorder = new InsideHorizontalBorder();
            insideHBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(insideHBorder);
            InsideVerticalBorder insideVBorder = new InsideVerticalBorder();
            insideVBorder.Val = new EnumValue<BorderValues>(BorderValues.Thick);

            tableBorders.AppendChild(insideVBorder);

            tblProperties.AppendChild(tableBorders);
            tblProperties.AppendChild(new TableWidth { Width = "5000", Type = TableWidthUnitValues.Pct });

            table.AppendChild(tblProperties);

            TableCell tc1 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Poteaux int."))));
            TableCell tc2 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Surface d\'infl."))));
            TableCell tc3 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Charge d\'exploit."))));
            TableCell tc4 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("Poids propre"))));
            TableCell tc5 = new TableCell(
                        new Paragraph(
                            new Run(
                                new RunProperties(
                                    new Bold() { Val = new OnOffValue(true) }),
                                new RunProperties(
                                    new RunFonts() { Ascii = "Arial" }),
                                new Text("TOTAL"))));

            tr1.Append(tc1);
            tr1.Append(tc2);
            tr1.Append(tc3);
            tr1.Append(tc4);
            tr1.Append(tc5);
            table.AppendChild(tr1);

            List<PoteauPoids> listePoteauxInt = new List<PoteauPoids>();
            // true selects listePoteauxAr. The empty list passed in is filled and returned.
            listePoteauxInt = setListePoteauPoids(true, listePoteauxInt, poidsMax);
            foreach (PoteauPoids poteau in listePoteauxInt) {
                TableRow tr2 = new TableRow();
                string indexsPoteaux = "";
                foreach (string index in poteau.listIndex)
                {
                    if (indexsPoteaux == "")
                    {
                        indexsPoteaux = "P" + index;
                    }
                    else
                    {
                        indexsPoteaux = indexsPoteaux + ", P" + index;
                    }
                }
                TableCell tc6 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new Bold() { Val = new OnOffValue(true) }),
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(indexsPoteaux))));
                TableCell tc7 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(Math.Round(poteau.surfaceInfluence,3) + " m²"))));
                TableCell tc8 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(Math.Round(poteau.chargeExploit, 2) + " daN"))));
                TableCell tc9 = new TableCell(
                            new Paragraph(
                                new Run(
                                    new RunProperties(
                                        new RunFonts() { Ascii = "Arial" }),
                                    new Text(Math.Round(poteau.poidsPropre, 2) + " daN"))));
                TableCell tc10 = new TableCell();
                Run totalRun;
                if (poteau.isPoidsMax)
                {
                    Color color = new Color();
                    color.Val = "FF0000";

                    totalRun = new Run(
                        new RunProperties(
                            color,
                            new Bold() { Val = new OnOffValue(true) },
                            new RunFonts() { Ascii = "Arial" }
                            ),
                        new Text(Math.Round(poteau.calculTotal, 2) + " daN")
                        );
                }
                else {
                    totalRun = new Run(
                        new RunProperties(
                            new Bold() { Val = new OnOffValue(true) },
                            new RunFonts() { Ascii = "Arial" }
                            ),
                        new Text(Math.Round(poteau.calculTotal, 2) + " daN")
                        );
                }


                tc10.AppendChild(
                    new Paragraph(
                        totalRun
                        )
                    );
                tr2.Append(tc6);
                tr2.Append(tc7);
                tr2.Append(tc8);
                tr2.Append(tc9);
                tr2.Append(tc10);

                table.AppendChild(tr2);
            }

            return (table);
        }
    }
}
