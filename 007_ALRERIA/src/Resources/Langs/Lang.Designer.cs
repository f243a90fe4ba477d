namespace ALRERIA.Resources.Langs {
    using System;
    
    
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la recherche de chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class Lang {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Lang() {
        }
        
        /// <summary>
        ///   Retourne l'instance de System.Resources.ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if ((resourceMan == null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("ALRERIA.Resources.Langs.Lang", typeof(Lang).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Remplace la propriété CurrentUICulture du thread actuel pour toutes
        ///   les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Appliquer.
        /// </summary>
        public static string BT_Appliquer {
            get {
                return ResourceManager.GetString("BT_Appliquer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Calculer.
        /// </summary>
        public static string BT_Calculer {
            get {
                return ResourceManager.GetString("BT_Calculer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Attribuer une note de calcul.
        /// </summary>
        public static string BT_NdC {
            get {
                return ResourceManager.GetString("BT_NdC", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélectionner.
        /// </summary>
        public static string Bt_Selectionner {
            get {
                return ResourceManager.GetString("Bt_Selectionner", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Annuler.
        /// </summary>
        public static string BtAnnuler {
            get {
                return ResourceManager.GetString("BtAnnuler", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Valider.
        /// </summary>
        public static string BtValider {
            get {
                return ResourceManager.GetString("BtValider", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Voulez-vous joindre les informations de votre projets ?.
        /// </summary>
        public static string ConfirmErrorReport {
            get {
                return ResourceManager.GetString("ConfirmErrorReport", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Distance
        ///Appuis.
        /// </summary>
        public static string DG_DetailHeaderDistApp {
            get {
                return ResourceManager.GetString("DG_DetailHeaderDistApp", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Nom.
        /// </summary>
        public static string DG_DetailHeaderNom {
            get {
                return ResourceManager.GetString("DG_DetailHeaderNom", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Réduction.
        /// </summary>
        public static string DG_DetailHeaderRed {
            get {
                return ResourceManager.GetString("DG_DetailHeaderRed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Commentaires.
        /// </summary>
        public static string DG_NonVerifHeaderComm {
            get {
                return ResourceManager.GetString("DG_NonVerifHeaderComm", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Index.
        /// </summary>
        public static string DG_NonVerifHeaderId {
            get {
                return ResourceManager.GetString("DG_NonVerifHeaderId", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Nom.
        /// </summary>
        public static string DG_NonVerifHeaderNom {
            get {
                return ResourceManager.GetString("DG_NonVerifHeaderNom", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Index.
        /// </summary>
        public static string DG_PoutrellesHeaderId {
            get {
                return ResourceManager.GetString("DG_PoutrellesHeaderId", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Longueur
        ///[mm].
        /// </summary>
        public static string DG_PoutrellesHeaderLongueur {
            get {
                return ResourceManager.GetString("DG_PoutrellesHeaderLongueur", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à NdC.
        /// </summary>
        public static string DG_PoutrellesHeaderNdC {
            get {
                return ResourceManager.GetString("DG_PoutrellesHeaderNdC", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Nom.
        /// </summary>
        public static string DG_PoutrellesHeaderNom {
            get {
                return ResourceManager.GetString("DG_PoutrellesHeaderNom", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Taux Travail.
        /// </summary>
        public static string DG_PoutrellesHeaderTaux {
            get {
                return ResourceManager.GetString("DG_PoutrellesHeaderTaux", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Type Tour.
        /// </summary>
        public static string DG_PoutrellesHeaderTypeTour {
            get {
                return ResourceManager.GetString("DG_PoutrellesHeaderTypeTour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Une ou plusieurs tours n&apos;ont pas aucun hypothèses de calculs.
        /// </summary>
        public static string ErrCalculHypotheses {
            get {
                return ResourceManager.GetString("ErrCalculHypotheses", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Aucun élément sélectionner. Veuillez sélectionner au moins une poutrelle avant de réaliser le calcul..
        /// </summary>
        public static string ErrCalculSelectionVide {
            get {
                return ResourceManager.GetString("ErrCalculSelectionVide", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Rapport d&apos;erreurs envoyé.
        /// </summary>
        public static string ErrorReportSend {
            get {
                return ResourceManager.GetString("ErrorReportSend", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Rapport d&apos;erreurs envoyé!.
        /// </summary>
        public static string ErrorReportSendTitle {
            get {
                return ResourceManager.GetString("ErrorReportSendTitle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Fichier doc (*.docx) | *.docx.
        /// </summary>
        public static string FilterDocx {
            get {
                return ResourceManager.GetString("FilterDocx", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à PP.
        /// </summary>
        public static string Filtre_PP {
            get {
                return ResourceManager.GetString("Filtre_PP", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à PS.
        /// </summary>
        public static string Filtre_PS {
            get {
                return ResourceManager.GetString("Filtre_PS", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à PSF.
        /// </summary>
        public static string Filtre_PSF {
            get {
                return ResourceManager.GetString("Filtre_PSF", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Bibliothèque.
        /// </summary>
        public static string FM_bibliotheque {
            get {
                return ResourceManager.GetString("FM_bibliotheque", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Accroché aux éléments existants.
        /// </summary>
        public static string FM_bibliotheque_Accroche {
            get {
                return ResourceManager.GetString("FM_bibliotheque_Accroche", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Insertion.
        /// </summary>
        public static string FM_bibliotheque_Insert {
            get {
                return ResourceManager.GetString("FM_bibliotheque_Insert", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Insérer en série (ctrl pour lancer une série sans quitter).
        /// </summary>
        public static string FM_bibliotheque_Insertionmultiple {
            get {
                return ResourceManager.GetString("FM_bibliotheque_Insertionmultiple", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Miroir X.
        /// </summary>
        public static string FM_bibliotheque_MiroirX {
            get {
                return ResourceManager.GetString("FM_bibliotheque_MiroirX", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Miroir Y.
        /// </summary>
        public static string FM_bibliotheque_MiroirY {
            get {
                return ResourceManager.GetString("FM_bibliotheque_MiroirY", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Options insertion.
        /// </summary>
        public static string FM_bibliotheque_OptionsInsertion {
            get {
                return ResourceManager.GetString("FM_bibliotheque_OptionsInsertion", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Rechercher.
        /// </summary>
        public static string FM_bibliotheque_Rechercher {
            get {
                return ResourceManager.GetString("FM_bibliotheque_Rechercher", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Rotation sur axe Z ?.
        /// </summary>
        public static string FM_bibliotheque_RotationZ0 {
            get {
                return ResourceManager.GetString("FM_bibliotheque_RotationZ0", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Amarrages.
        /// </summary>
        public static string FM_Elib_Amarrages {
            get {
                return ResourceManager.GetString("FM_Elib_Amarrages", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à A tous les niveaux.
        /// </summary>
        public static string FM_Elib_Amarrages1 {
            get {
                return ResourceManager.GetString("FM_Elib_Amarrages1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Niveau atteint.
        /// </summary>
        public static string FM_Elib_Amarrages2 {
            get {
                return ResourceManager.GetString("FM_Elib_Amarrages2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Distance élingue/mur.
        /// </summary>
        public static string FM_Elib_DistElibMur {
            get {
                return ResourceManager.GetString("FM_Elib_DistElibMur", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Est.
        /// </summary>
        public static string FM_Elib_E {
            get {
                return ResourceManager.GetString("FM_Elib_E", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Entrée face sortie.
        /// </summary>
        public static string FM_Elib_EntreeFace {
            get {
                return ResourceManager.GetString("FM_Elib_EntreeFace", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Hauteur de sortie.
        /// </summary>
        public static string FM_Elib_HauteurSortie {
            get {
                return ResourceManager.GetString("FM_Elib_HauteurSortie", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Est.
        /// </summary>
        public static string FM_Elib_InfoAmarrages {
            get {
                return ResourceManager.GetString("FM_Elib_InfoAmarrages", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Nord.
        /// </summary>
        public static string FM_Elib_N {
            get {
                return ResourceManager.GetString("FM_Elib_N", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Ouest.
        /// </summary>
        public static string FM_Elib_O {
            get {
                return ResourceManager.GetString("FM_Elib_O", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Orientation sortie.
        /// </summary>
        public static string FM_Elib_OrientationAmarrages {
            get {
                return ResourceManager.GetString("FM_Elib_OrientationAmarrages", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Orientation amarrages.
        /// </summary>
        public static string FM_Elib_OrientationSortie {
            get {
                return ResourceManager.GetString("FM_Elib_OrientationSortie", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Passerelle.
        /// </summary>
        public static string FM_Elib_Passerelle {
            get {
                return ResourceManager.GetString("FM_Elib_Passerelle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à 0°.
        /// </summary>
        public static string FM_Elib_Passerelle0 {
            get {
                return ResourceManager.GetString("FM_Elib_Passerelle0", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à 150°.
        /// </summary>
        public static string FM_Elib_Passerelle150 {
            get {
                return ResourceManager.GetString("FM_Elib_Passerelle150", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à 300°.
        /// </summary>
        public static string FM_Elib_Passerelle300 {
            get {
                return ResourceManager.GetString("FM_Elib_Passerelle300", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à 450°.
        /// </summary>
        public static string FM_Elib_Passerelle450 {
            get {
                return ResourceManager.GetString("FM_Elib_Passerelle450", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sud.
        /// </summary>
        public static string FM_Elib_S {
            get {
                return ResourceManager.GetString("FM_Elib_S", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sortie face entrée.
        /// </summary>
        public static string FM_Elib_SortieFace {
            get {
                return ResourceManager.GetString("FM_Elib_SortieFace", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Tout Cocher ?.
        /// </summary>
        public static string FM_FiltreSelection_SelectAll {
            get {
                return ResourceManager.GetString("FM_FiltreSelection_SelectAll", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélectionner les familles et types diagonales.
        /// </summary>
        public static string FM_FiltreSelection_textSelectFamillesTypes {
            get {
                return ResourceManager.GetString("FM_FiltreSelection_textSelectFamillesTypes", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtre de sélection.
        /// </summary>
        public static string FM_FiltreSelection_titre {
            get {
                return ResourceManager.GetString("FM_FiltreSelection_titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Confirmer ?.
        /// </summary>
        public static string FM_FiltreSelection_Valider {
            get {
                return ResourceManager.GetString("FM_FiltreSelection_Valider", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Bibliothèque.
        /// </summary>
        public static string FM_InsertionGeneral_bib {
            get {
                return ResourceManager.GetString("FM_InsertionGeneral_bib", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Config SCU.
        /// </summary>
        public static string FM_InsertionGeneral_ConfigSCU {
            get {
                return ResourceManager.GetString("FM_InsertionGeneral_ConfigSCU", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Configurer SCU.
        /// </summary>
        public static string FM_InsertionGeneral_ConfigurerSCU {
            get {
                return ResourceManager.GetString("FM_InsertionGeneral_ConfigurerSCU", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Quick Insert (ctrl+2).
        /// </summary>
        public static string FM_InsertionGeneral_QuickInsert {
            get {
                return ResourceManager.GetString("FM_InsertionGeneral_QuickInsert", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Reset SCU.
        /// </summary>
        public static string FM_InsertionGeneral_ResetSCU {
            get {
                return ResourceManager.GetString("FM_InsertionGeneral_ResetSCU", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Départ facade.
        /// </summary>
        public static string FM_InsertionRapide_DepartFacade {
            get {
                return ResourceManager.GetString("FM_InsertionRapide_DepartFacade", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à e = 2.60m.
        /// </summary>
        public static string FM_InsertionRapide_e27 {
            get {
                return ResourceManager.GetString("FM_InsertionRapide_e27", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Recentrer poteau montant.
        /// </summary>
        public static string FM_InsertionRapide_OptionMoise {
            get {
                return ResourceManager.GetString("FM_InsertionRapide_OptionMoise", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Décaler des demi-montants.
        /// </summary>
        public static string FM_InsertionRapide_OptionMontant {
            get {
                return ResourceManager.GetString("FM_InsertionRapide_OptionMontant", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sans auto 3m.
        /// </summary>
        public static string FM_InsertionRapide_Sans3m {
            get {
                return ResourceManager.GetString("FM_InsertionRapide_Sans3m", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Insertion rapide.
        /// </summary>
        public static string FM_InsertionRapide_Titre {
            get {
                return ResourceManager.GetString("FM_InsertionRapide_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Altimetrie.
        /// </summary>
        public static string FM_OptionsTour_Altimetrie {
            get {
                return ResourceManager.GetString("FM_OptionsTour_Altimetrie", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Clavetage.
        /// </summary>
        public static string FM_OptionsTour_Clavetage {
            get {
                return ResourceManager.GetString("FM_OptionsTour_Clavetage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Décalage de référence.
        /// </summary>
        public static string FM_OptionsTour_DecalageRef {
            get {
                return ResourceManager.GetString("FM_OptionsTour_DecalageRef", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Etais.
        /// </summary>
        public static string FM_OptionsTour_Etais {
            get {
                return ResourceManager.GetString("FM_OptionsTour_Etais", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Gabarit colonne.
        /// </summary>
        public static string FM_OptionsTour_GC {
            get {
                return ResourceManager.GetString("FM_OptionsTour_GC", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Origine projet.
        /// </summary>
        public static string FM_OptionsTour_OrigineProjet {
            get {
                return ResourceManager.GetString("FM_OptionsTour_OrigineProjet", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Origine topo.
        /// </summary>
        public static string FM_OptionsTour_OrigineTopo {
            get {
                return ResourceManager.GetString("FM_OptionsTour_OrigineTopo", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Remplacer l&apos;atelier des Etais par 4 étampes au point -3.
        /// </summary>
        public static string FM_OptionsTour_RemplacerEtais1 {
            get {
                return ResourceManager.GetString("FM_OptionsTour_RemplacerEtais1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Remplacer l&apos;atelier des Etais par 8 étampes au point -4.
        /// </summary>
        public static string FM_OptionsTour_RemplacerEtais2 {
            get {
                return ResourceManager.GetString("FM_OptionsTour_RemplacerEtais2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Système de coordonnées.
        /// </summary>
        public static string FM_OptionsTour_SysCoord {
            get {
                return ResourceManager.GetString("FM_OptionsTour_SysCoord", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Performance 2m4.
        /// </summary>
        public static string FM_ReglageFourche_FondFourche1 {
            get {
                return ResourceManager.GetString("FM_ReglageFourche_FondFourche1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Performance 7m2.
        /// </summary>
        public static string FM_ReglageFourche_FondFourche2 {
            get {
                return ResourceManager.GetString("FM_ReglageFourche_FondFourche2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Implantation type 1.
        /// </summary>
        public static string FM_ReglageFourche_Implantation1 {
            get {
                return ResourceManager.GetString("FM_ReglageFourche_Implantation1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Implantation type 2.
        /// </summary>
        public static string FM_ReglageFourche_Implantation2 {
            get {
                return ResourceManager.GetString("FM_ReglageFourche_Implantation2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Réglage de fourche.
        /// </summary>
        public static string FM_ReglageFourche_Titre {
            get {
                return ResourceManager.GetString("FM_ReglageFourche_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Type de verins.
        /// </summary>
        public static string FM_ReglageFourche_TypeVerins {
            get {
                return ResourceManager.GetString("FM_ReglageFourche_TypeVerins", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller.
        /// </summary>
        public static string FM_Tourechaf_CopyButton {
            get {
                return ResourceManager.GetString("FM_Tourechaf_CopyButton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Réglage de verins.
        /// </summary>
        public static string FM_Tourechaf_ReglageVerins {
            get {
                return ResourceManager.GetString("FM_Tourechaf_ReglageVerins", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Tours échafaudages.
        /// </summary>
        public static string FM_Tourechaf_Titre {
            get {
                return ResourceManager.GetString("FM_Tourechaf_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Hauteur minimum d&apos;étai (Arase).
        /// </summary>
        public static string FM_TypeTour_Arase {
            get {
                return ResourceManager.GetString("FM_TypeTour_Arase", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Dimension bac (TCOL).
        /// </summary>
        public static string FM_TypeTour_Coffrage {
            get {
                return ResourceManager.GetString("FM_TypeTour_Coffrage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Dernier plancher toec.
        /// </summary>
        public static string FM_TypeTour_DernierPlancherToec {
            get {
                return ResourceManager.GetString("FM_TypeTour_DernierPlancherToec", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Dimension des cadres.
        /// </summary>
        public static string FM_TypeTour_DimensionsCadres {
            get {
                return ResourceManager.GetString("FM_TypeTour_DimensionsCadres", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Hauteur fond de fourche.
        /// </summary>
        public static string FM_TypeTour_HauteurFondFourche {
            get {
                return ResourceManager.GetString("FM_TypeTour_HauteurFondFourche", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Niveau implantation.
        /// </summary>
        public static string FM_TypeTour_NiveauImplantation {
            get {
                return ResourceManager.GetString("FM_TypeTour_NiveauImplantation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Pied.
        /// </summary>
        public static string FM_TypeTour_Pied {
            get {
                return ResourceManager.GetString("FM_TypeTour_Pied", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Tête.
        /// </summary>
        public static string FM_TypeTour_Tete {
            get {
                return ResourceManager.GetString("FM_TypeTour_Tete", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Options de types tours.
        /// </summary>
        public static string FM_TypeTour_Titre {
            get {
                return ResourceManager.GetString("FM_TypeTour_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Vérification.
        /// </summary>
        public static string FM_Verif_Titre {
            get {
                return ResourceManager.GetString("FM_Verif_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Calcul structure.
        /// </summary>
        public static string FM_VerifCalcul_Titre {
            get {
                return ResourceManager.GetString("FM_VerifCalcul_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Détail appuis.
        /// </summary>
        public static string FM_VerifDetail_Titre {
            get {
                return ResourceManager.GetString("FM_VerifDetail_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Résultats.
        /// </summary>
        public static string FM_VerifResultat_Titre {
            get {
                return ResourceManager.GetString("FM_VerifResultat_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection.
        /// </summary>
        public static string FM_VerifSelection_Titre {
            get {
                return ResourceManager.GetString("FM_VerifSelection_Titre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Non renseigné.
        /// </summary>
        public static string NonRenseigne {
            get {
                return ResourceManager.GetString("NonRenseigne", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Poteau montant double (acrotère 175mm) : Panne vers montant double acrotère 175mm.
        /// </summary>
        public static string NonVerif_AppDouble {
            get {
                return ResourceManager.GetString("NonVerif_AppDouble", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Poteau montant double (entraxe du tube supérieur du filtre &gt; 60mm) : Panne vers montant double acrotère entraxe incompatible.
        /// </summary>
        public static string NonVerif_Appuis {
            get {
                return ResourceManager.GetString("NonVerif_Appuis", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Pas de calcul disponible sur le serveur : Il n&apos;y a pas de calcul disponible sur le serveur pour supporter le système..
        /// </summary>
        public static string NonVerif_Calcul {
            get {
                return ResourceManager.GetString("NonVerif_Calcul", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Non defini ou inconnu : Le filtre n&apos;a pas pu être identifier par la vérification. il se peut que le filtre choisis ne contienne aucune inertie..
        /// </summary>
        public static string NonVerif_Filtre {
            get {
                return ResourceManager.GetString("NonVerif_Filtre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Incompatibilité paf : PAF Incompatible avec poutrelle.
        /// </summary>
        public static string NonVerif_Paf {
            get {
                return ResourceManager.GetString("NonVerif_Paf", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Réglage verins.
        /// </summary>
        public static string RibBelrirel2Tt {
            get {
                return ResourceManager.GetString("RibBelrirel2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permettant de régler les verins de réglages..
        /// </summary>
        public static string RibBelrirel2Txt {
            get {
                return ResourceManager.GetString("RibBelrirel2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Choix Ees.
        /// </summary>
        public static string RibBibEETt {
            get {
                return ResourceManager.GetString("RibBibEETt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir les distances supérieurs des Ees..
        /// </summary>
        public static string RibBibEETxt {
            get {
                return ResourceManager.GetString("RibBibEETxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Bibliothèque.
        /// </summary>
        public static string RibBibTt {
            get {
                return ResourceManager.GetString("RibBibTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface contenant tous les éléments disponibles pour insertion..
        /// </summary>
        public static string RibBibTxt {
            get {
                return ResourceManager.GetString("RibBibTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Renommage.
        /// </summary>
        public static string RibBrmTt {
            get {
                return ResourceManager.GetString("RibBrmTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de générer les noms des éléments automatiquement..
        /// </summary>
        public static string RibBrmTxt {
            get {
                return ResourceManager.GetString("RibBrmTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Export calcul poutrelle.
        /// </summary>
        public static string RibCalculCEP2Tt {
            get {
                return ResourceManager.GetString("RibCalculCEP2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Export toutes les fiches poutrelles en PDF..
        /// </summary>
        public static string RibCalculCEP2Txt {
            get {
                return ResourceManager.GetString("RibCalculCEP2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Export calcul links.
        /// </summary>
        public static string RibCalculCLA2Tt {
            get {
                return ResourceManager.GetString("RibCalculCLA2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Export toutes les fiches link en PDF..
        /// </summary>
        public static string RibCalculCLA2Txt {
            get {
                return ResourceManager.GetString("RibCalculCLA2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Export résultats.
        /// </summary>
        public static string RibCalculPRE2Tt {
            get {
                return ResourceManager.GetString("RibCalculPRE2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Export résultat global en PDF..
        /// </summary>
        public static string RibCalculPRE2Txt {
            get {
                return ResourceManager.GetString("RibCalculPRE2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Command connecteur.
        /// </summary>
        public static string RibCommandKTt {
            get {
                return ResourceManager.GetString("RibCommandKTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir un type, longueur et une distance diagonale pour placer les connecteurs..
        /// </summary>
        public static string RibCommandKTxt {
            get {
                return ResourceManager.GetString("RibCommandKTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Volets.
        /// </summary>
        public static string RibCrabVol2Tt {
            get {
                return ResourceManager.GetString("RibCrabVol2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Modification des volets supports..
        /// </summary>
        public static string RibCrabVol2Txt {
            get {
                return ResourceManager.GetString("RibCrabVol2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Descente de charge.
        /// </summary>
        public static string RibDescenteChargeTt {
            get {
                return ResourceManager.GetString("RibDescenteChargeTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de calcul de descente de charge..
        /// </summary>
        public static string RibDescenteChargeTxt {
            get {
                return ResourceManager.GetString("RibDescenteChargeTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Options d&apos;esca libre.
        /// </summary>
        public static string RibTalsavikMiniTt {
            get {
                return ResourceManager.GetString("RibTalsavikMiniTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;options d&apos;insertion d&apos;esca libre..
        /// </summary>
        public static string RibTalsavikMiniTxt {
            get {
                return ResourceManager.GetString("RibTalsavikMiniTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Esca libre.
        /// </summary>
        public static string RibTalsavikTt {
            get {
                return ResourceManager.GetString("RibTalsavikTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;amarrage d&apos;esca libre..
        /// </summary>
        public static string RibTalsavikTxt {
            get {
                return ResourceManager.GetString("RibTalsavikTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtre PF.
        /// </summary>
        public static string RibFiltrePFTt {
            get {
                return ResourceManager.GetString("RibFiltrePFTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et modification de filtre PF..
        /// </summary>
        public static string RibFiltrePFTxt {
            get {
                return ResourceManager.GetString("RibFiltrePFTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtre PP.
        /// </summary>
        public static string RibFiltrePPTt {
            get {
                return ResourceManager.GetString("RibFiltrePPTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et modification de filtre plancher porteur..
        /// </summary>
        public static string RibFiltrePPTxt {
            get {
                return ResourceManager.GetString("RibFiltrePPTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtre PS.
        /// </summary>
        public static string RibFiltrePSTt {
            get {
                return ResourceManager.GetString("RibFiltrePSTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et modification de filtre plancher suspendu..
        /// </summary>
        public static string RibFiltrePSTxt {
            get {
                return ResourceManager.GetString("RibFiltrePSTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtre selection.
        /// </summary>
        public static string RibFiltreSelectionTt {
            get {
                return ResourceManager.GetString("RibFiltreSelectionTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de sélection des diagonales..
        /// </summary>
        public static string RibFiltreSelectionTxt {
            get {
                return ResourceManager.GetString("RibFiltreSelectionTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Haubans.
        /// </summary>
        public static string RibHelicrabTt {
            get {
                return ResourceManager.GetString("RibHelicrabTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface des modifications des haubans supports..
        /// </summary>
        public static string RibHelicrabTxt {
            get {
                return ResourceManager.GetString("RibHelicrabTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Import connecteur.
        /// </summary>
        public static string RibImportTt {
            get {
                return ResourceManager.GetString("RibImportTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Importer les données de Noemi_POUTRELLES dans ValraTia..
        /// </summary>
        public static string RibImportTxt {
            get {
                return ResourceManager.GetString("RibImportTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Miroir diagonales.
        /// </summary>
        public static string RibMirrorDiagonalsTt {
            get {
                return ResourceManager.GetString("RibMirrorDiagonalsTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permettant de choisir une diagonale pour effectuer une symétrie..
        /// </summary>
        public static string RibMirrorDiagonalsTxt {
            get {
                return ResourceManager.GetString("RibMirrorDiagonalsTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Mjb.
        /// </summary>
        public static string RibMjbTt {
            get {
                return ResourceManager.GetString("RibMjbTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et modification de mains courantes et balustrades..
        /// </summary>
        public static string RibMjbTxt {
            get {
                return ResourceManager.GetString("RibMjbTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Alsazo.
        /// </summary>
        public static string RibAlsazoTt {
            get {
                return ResourceManager.GetString("RibAlsazoTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles Alsazo..
        /// </summary>
        public static string RibAlsazoTxt {
            get {
                return ResourceManager.GetString("RibAlsazoTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtres multiples.
        /// </summary>
        public static string RibNoemiAddViewFiltersTt {
            get {
                return ResourceManager.GetString("RibNoemiAddViewFiltersTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Crée un filtre pour chaque origine de vue et l&apos;applique à la vue en respectant le nommage «NOEMI_Origine de la vue»..
        /// </summary>
        public static string RibNoemiAddViewFiltersTxt {
            get {
                return ResourceManager.GetString("RibNoemiAddViewFiltersTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à SelectionNoemi.
        /// </summary>
        public static string RibNoemiNomSelectionTt {
            get {
                return ResourceManager.GetString("RibNoemiNomSelectionTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Remplissage des paramètres Noemi_Nom_selection pour les éléments Noemi..
        /// </summary>
        public static string RibNoemiNomSelectionTxt {
            get {
                return ResourceManager.GetString("RibNoemiNomSelectionTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtres paramétrés.
        /// </summary>
        public static string RibNoemiParamFiltersTt {
            get {
                return ResourceManager.GetString("RibNoemiParamFiltersTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Créer des vues filtrées et les ajoute à la feuille choisie..
        /// </summary>
        public static string RibNoemiParamFiltersTxt {
            get {
                return ResourceManager.GetString("RibNoemiParamFiltersTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à RM filtres.
        /// </summary>
        public static string RibNoemiRmViewFiltersTt {
            get {
                return ResourceManager.GetString("RibNoemiRmViewFiltersTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Supprime tous les filtres appliqués sur la vue et réinitialise sa transparence..
        /// </summary>
        public static string RibNoemiRmViewFiltersTxt {
            get {
                return ResourceManager.GetString("RibNoemiRmViewFiltersTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à RSA.
        /// </summary>
        public static string RibNoemiRSATt {
            get {
                return ResourceManager.GetString("RibNoemiRSATt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface RSA..
        /// </summary>
        public static string RibNoemiRSATxt {
            get {
                return ResourceManager.GetString("RibNoemiRSATxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection de phases.
        /// </summary>
        public static string RibNoemiSelectPhaseTt {
            get {
                return ResourceManager.GetString("RibNoemiSelectPhaseTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Ajoute chaque phase au nom de chaque feuille et peux assigner une vue à une feuille avec le même nom..
        /// </summary>
        public static string RibNoemiSelectPhaseTxt {
            get {
                return ResourceManager.GetString("RibNoemiSelectPhaseTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection.
        /// </summary>
        public static string RibNoemiSyncSelectionTt {
            get {
                return ResourceManager.GetString("RibNoemiSyncSelectionTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélectionne toutes les diagonales de tout les systèmes sur la vue courante et l&apos;affiche..
        /// </summary>
        public static string RibNoemiSyncSelectionTxt {
            get {
                return ResourceManager.GetString("RibNoemiSyncSelectionTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Noemi Structure.
        /// </summary>
        public static string RibPanelNom {
            get {
                return ResourceManager.GetString("RibPanelNom", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à SMART SNAP BELRIREL.
        /// </summary>
        public static string RibPanelSmartSnapBelrirel {
            get {
                return ResourceManager.GetString("RibPanelSmartSnapBelrirel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à SMART SNAP POUTRELLES.
        /// </summary>
        public static string RibPanelSmartSnapPoutrelle {
            get {
                return ResourceManager.GetString("RibPanelSmartSnapPoutrelle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à SMART SNAP TCOL.
        /// </summary>
        public static string RibPanelSmartSnapTCol {
            get {
                return ResourceManager.GetString("RibPanelSmartSnapTCol", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à SMART SNAP TEC.
        /// </summary>
        public static string RibPanelSmartSnapTec {
            get {
                return ResourceManager.GetString("RibPanelSmartSnapTec", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Snaps.
        /// </summary>
        public static string RibPanelSnap {
            get {
                return ResourceManager.GetString("RibPanelSnap", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Eléments Structures.
        /// </summary>
        public static string RibPanelStructure {
            get {
                return ResourceManager.GetString("RibPanelStructure", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Insertion plus.
        /// </summary>
        public static string RibSCUTt {
            get {
                return ResourceManager.GetString("RibSCUTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface insertion une sélection des éléments distinguée par famille et permet le choix des options à appliquer aux snaps..
        /// </summary>
        public static string RibSCUTxt {
            get {
                return ResourceManager.GetString("RibSCUTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Console panacier.
        /// </summary>
        public static string RibSnapConsolePanacierTt {
            get {
                return ResourceManager.GetString("RibSnapConsolePanacierTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de placer les consoles panaciers..
        /// </summary>
        public static string RibSnapConsolePanacierTxt {
            get {
                return ResourceManager.GetString("RibSnapConsolePanacierTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Console plancher.
        /// </summary>
        public static string RibSnapConsolePlancherTt {
            get {
                return ResourceManager.GetString("RibSnapConsolePlancherTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de placer les consoles plancher..
        /// </summary>
        public static string RibSnapConsolePlancherTxt {
            get {
                return ResourceManager.GetString("RibSnapConsolePlancherTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller.
        /// </summary>
        public static string RibSnapCopyTt {
            get {
                return ResourceManager.GetString("RibSnapCopyTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de copier un élément et le déplacer..
        /// </summary>
        public static string RibSnapCopyTxt {
            get {
                return ResourceManager.GetString("RibSnapCopyTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller X.
        /// </summary>
        public static string RibSnapCopyXEETt {
            get {
                return ResourceManager.GetString("RibSnapCopyXEETt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir des coordonnées X. Copie les éléments sélectionnés à ses coordonnées..
        /// </summary>
        public static string RibSnapCopyXEETxt {
            get {
                return ResourceManager.GetString("RibSnapCopyXEETxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller X.
        /// </summary>
        public static string RibSnapCopyXTt {
            get {
                return ResourceManager.GetString("RibSnapCopyXTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de copier en s&apos;accrochant aux poutrelles.
        ///Uniquement pour les tours d&apos;étaiement..
        /// </summary>
        public static string RibSnapCopyXTxt {
            get {
                return ResourceManager.GetString("RibSnapCopyXTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller Y.
        /// </summary>
        public static string RibSnapCopyYEETt {
            get {
                return ResourceManager.GetString("RibSnapCopyYEETt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir des coordonnées Y. Copie les éléments sélectionnés à ses coordonnées..
        /// </summary>
        public static string RibSnapCopyYEETxt {
            get {
                return ResourceManager.GetString("RibSnapCopyYEETxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller Y.
        /// </summary>
        public static string RibSnapCopyYTt {
            get {
                return ResourceManager.GetString("RibSnapCopyYTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de copier en s&apos;accrochant aux poutrelles.
        ///Uniquement pour les tours d&apos;étaiement..
        /// </summary>
        public static string RibSnapCopyYTxt {
            get {
                return ResourceManager.GetString("RibSnapCopyYTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller Z.
        /// </summary>
        public static string RibSnapCopyZEETt {
            get {
                return ResourceManager.GetString("RibSnapCopyZEETt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir des coordonnées Z. Copie les éléments sélectionnés à ses coordonnées..
        /// </summary>
        public static string RibSnapCopyZEETxt {
            get {
                return ResourceManager.GetString("RibSnapCopyZEETxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Copier/coller Z.
        /// </summary>
        public static string RibSnapCopyZTt {
            get {
                return ResourceManager.GetString("RibSnapCopyZTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de copier en s&apos;accrochant aux poutrelles.
        ///Uniquement pour les tours d&apos;étaiement..
        /// </summary>
        public static string RibSnapCopyZTxt {
            get {
                return ResourceManager.GetString("RibSnapCopyZTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Diag Tcol.
        /// </summary>
        public static string RibSnapDiagTcolTt {
            get {
                return ResourceManager.GetString("RibSnapDiagTcolTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des diagonales Tcol..
        /// </summary>
        public static string RibSnapDiagTcolTxt {
            get {
                return ResourceManager.GetString("RibSnapDiagTcolTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Diag Tracc.2 B.
        /// </summary>
        public static string RibSnapDiagTracc2BTt {
            get {
                return ResourceManager.GetString("RibSnapDiagTracc2BTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des diagonales Tracc.2 B..
        /// </summary>
        public static string RibSnapDiagTracc2BTxt {
            get {
                return ResourceManager.GetString("RibSnapDiagTracc2BTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Diag Tracc.4 B.
        /// </summary>
        public static string RibSnapDiagTracc4BTt {
            get {
                return ResourceManager.GetString("RibSnapDiagTracc4BTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des diagonales Tracc.4 B..
        /// </summary>
        public static string RibSnapDiagTracc4BTxt {
            get {
                return ResourceManager.GetString("RibSnapDiagTracc4BTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Diag Tec.
        /// </summary>
        public static string RibSnapDiagTt {
            get {
                return ResourceManager.GetString("RibSnapDiagTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des diagonales Multitec..
        /// </summary>
        public static string RibSnapDiagTxt {
            get {
                return ResourceManager.GetString("RibSnapDiagTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à GC Courant.
        /// </summary>
        public static string RibSnapGCCTt {
            get {
                return ResourceManager.GetString("RibSnapGCCTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification du centre du gabarit courant..
        /// </summary>
        public static string RibSnapGCCTxt {
            get {
                return ResourceManager.GetString("RibSnapGCCTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Gc inter.
        /// </summary>
        public static string RibSnapGcInterTt {
            get {
                return ResourceManager.GetString("RibSnapGcInterTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles gc inter..
        /// </summary>
        public static string RibSnapGcInterTxt {
            get {
                return ResourceManager.GetString("RibSnapGcInterTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Gc lisse.
        /// </summary>
        public static string RibSnapGcLisseTt {
            get {
                return ResourceManager.GetString("RibSnapGcLisseTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles gc lisse..
        /// </summary>
        public static string RibSnapGcLisseTxt {
            get {
                return ResourceManager.GetString("RibSnapGcLisseTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Gc mds.
        /// </summary>
        public static string RibSnapGcMDSTt {
            get {
                return ResourceManager.GetString("RibSnapGcMDSTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles gc MDS..
        /// </summary>
        public static string RibSnapGcMDSTxt {
            get {
                return ResourceManager.GetString("RibSnapGcMDSTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à HTcol 2.
        /// </summary>
        public static string RibSnapHTcol2Tt {
            get {
                return ResourceManager.GetString("RibSnapHTcol2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des consoles hauteur tcol..
        /// </summary>
        public static string RibSnapHTcol2Txt {
            get {
                return ResourceManager.GetString("RibSnapHTcol2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à HT tcol.
        /// </summary>
        public static string RibSnapHTcolTt {
            get {
                return ResourceManager.GetString("RibSnapHTcolTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des consoles haut danger..
        /// </summary>
        public static string RibSnapHTcolTxt {
            get {
                return ResourceManager.GetString("RibSnapHTcolTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à HT tracc 2 B Orientable.
        /// </summary>
        public static string RibSnapHTracc2BOrientTt {
            get {
                return ResourceManager.GetString("RibSnapHTracc2BOrientTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des consoles hauteur tracc 2 B orientables..
        /// </summary>
        public static string RibSnapHTracc2BOrientTxt {
            get {
                return ResourceManager.GetString("RibSnapHTracc2BOrientTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à HT tracc2 B.
        /// </summary>
        public static string RibSnapHTracc2BTt {
            get {
                return ResourceManager.GetString("RibSnapHTracc2BTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des consoles hauteur tracc 2 B..
        /// </summary>
        public static string RibSnapHTracc2BTxt {
            get {
                return ResourceManager.GetString("RibSnapHTracc2BTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à HT tracc 4 B Orientable.
        /// </summary>
        public static string RibSnapHTracc4BOrientTt {
            get {
                return ResourceManager.GetString("RibSnapHTracc4BOrientTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des consoles hauteur tracc 4 B orientables..
        /// </summary>
        public static string RibSnapHTracc4BOrientTxt {
            get {
                return ResourceManager.GetString("RibSnapHTracc4BOrientTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à HT tracc 4 B.
        /// </summary>
        public static string RibSnapHTracc4BTt {
            get {
                return ResourceManager.GetString("RibSnapHTracc4BTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des consoles hauteur tracc 4 B..
        /// </summary>
        public static string RibSnapHTracc4BTxt {
            get {
                return ResourceManager.GetString("RibSnapHTracc4BTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Lisse R.
        /// </summary>
        public static string RibSnapLisseRTt {
            get {
                return ResourceManager.GetString("RibSnapLisseRTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles lisse R..
        /// </summary>
        public static string RibSnapLisseRTxt {
            get {
                return ResourceManager.GetString("RibSnapLisseRTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Lisse.
        /// </summary>
        public static string RibSnapLisseTt {
            get {
                return ResourceManager.GetString("RibSnapLisseTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles lisse..
        /// </summary>
        public static string RibSnapLisseTxt {
            get {
                return ResourceManager.GetString("RibSnapLisseTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Moise R.
        /// </summary>
        public static string RibSnapMoiseRTt {
            get {
                return ResourceManager.GetString("RibSnapMoiseRTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles moise R..
        /// </summary>
        public static string RibSnapMoiseRTxt {
            get {
                return ResourceManager.GetString("RibSnapMoiseRTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Moise.
        /// </summary>
        public static string RibSnapMoiseTt {
            get {
                return ResourceManager.GetString("RibSnapMoiseTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles moise..
        /// </summary>
        public static string RibSnapMoiseTxt {
            get {
                return ResourceManager.GetString("RibSnapMoiseTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Déplacer.
        /// </summary>
        public static string RibSnapMoveTt {
            get {
                return ResourceManager.GetString("RibSnapMoveTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de déplacer un élément..
        /// </summary>
        public static string RibSnapMoveTxt {
            get {
                return ResourceManager.GetString("RibSnapMoveTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Déplacer X.
        /// </summary>
        public static string RibSnapMoveXEETt {
            get {
                return ResourceManager.GetString("RibSnapMoveXEETt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir des coordonnées X. Déplace les éléments sélectionnés à ses coordonnées..
        /// </summary>
        public static string RibSnapMoveXEETxt {
            get {
                return ResourceManager.GetString("RibSnapMoveXEETxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Déplacer X.
        /// </summary>
        public static string RibSnapMoveXTt {
            get {
                return ResourceManager.GetString("RibSnapMoveXTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de déplacer un élément en s&apos;accrochant sur les poutrelles.
        ///Uniquement pour les tours d&apos;étaiement..
        /// </summary>
        public static string RibSnapMoveXTxt {
            get {
                return ResourceManager.GetString("RibSnapMoveXTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Déplacer Y.
        /// </summary>
        public static string RibSnapMoveYEETt {
            get {
                return ResourceManager.GetString("RibSnapMoveYEETt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir des coordonnées Y. Déplace les éléments sélectionnés à ses coordonnées..
        /// </summary>
        public static string RibSnapMoveYEETxt {
            get {
                return ResourceManager.GetString("RibSnapMoveYEETxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Déplacer Y.
        /// </summary>
        public static string RibSnapMoveYTt {
            get {
                return ResourceManager.GetString("RibSnapMoveYTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de déplacer un élément en s&apos;accrochant sur les poutrelles.
        ///Uniquement pour les tours d&apos;étaiement..
        /// </summary>
        public static string RibSnapMoveYTxt {
            get {
                return ResourceManager.GetString("RibSnapMoveYTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Déplacer Z.
        /// </summary>
        public static string RibSnapMoveZEETt {
            get {
                return ResourceManager.GetString("RibSnapMoveZEETt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface permetant de choisir des coordonnées Z. Déplace les éléments sélectionnés à ses coordonnées..
        /// </summary>
        public static string RibSnapMoveZEETxt {
            get {
                return ResourceManager.GetString("RibSnapMoveZEETxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Déplacer Z.
        /// </summary>
        public static string RibSnapMoveZTt {
            get {
                return ResourceManager.GetString("RibSnapMoveZTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de déplacer un élément en s&apos;accrochant sur les poutrelles.
        ///Uniquement pour les tours d&apos;étaiement..
        /// </summary>
        public static string RibSnapMoveZTxt {
            get {
                return ResourceManager.GetString("RibSnapMoveZTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Panatrap 2.
        /// </summary>
        public static string RibSnapPanatrap2Tt {
            get {
                return ResourceManager.GetString("RibSnapPanatrap2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles panatrap 2..
        /// </summary>
        public static string RibSnapPanatrap2Txt {
            get {
                return ResourceManager.GetString("RibSnapPanatrap2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Plancher 2.
        /// </summary>
        public static string RibSnapPlancher2Tt {
            get {
                return ResourceManager.GetString("RibSnapPlancher2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles plancher 2..
        /// </summary>
        public static string RibSnapPlancher2Txt {
            get {
                return ResourceManager.GetString("RibSnapPlancher2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Plancher EE2.
        /// </summary>
        public static string RibSnapPlancherEE2Tt {
            get {
                return ResourceManager.GetString("RibSnapPlancherEE2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles plancher EE 2..
        /// </summary>
        public static string RibSnapPlancherEE2Txt {
            get {
                return ResourceManager.GetString("RibSnapPlancherEE2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Plinthe tecruss.
        /// </summary>
        public static string RibSnapPlintheTt {
            get {
                return ResourceManager.GetString("RibSnapPlintheTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des plinthes tecruss..
        /// </summary>
        public static string RibSnapPlintheTxt {
            get {
                return ResourceManager.GetString("RibSnapPlintheTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Poutrelle multitec.
        /// </summary>
        public static string RibSnapPoutrelleP1Tt {
            get {
                return ResourceManager.GetString("RibSnapPoutrelleP1Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des poutrelles multitec..
        /// </summary>
        public static string RibSnapPoutrelleP1Txt {
            get {
                return ResourceManager.GetString("RibSnapPoutrelleP1Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Poutre.
        /// </summary>
        public static string RibSnapPoutreTt {
            get {
                return ResourceManager.GetString("RibSnapPoutreTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des poutres..
        /// </summary>
        public static string RibSnapPoutreTxt {
            get {
                return ResourceManager.GetString("RibSnapPoutreTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Trappe 2.
        /// </summary>
        public static string RibSnapTrappe2Tt {
            get {
                return ResourceManager.GetString("RibSnapTrappe2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des trappes pour consoles plancher 2..
        /// </summary>
        public static string RibSnapTrappe2Txt {
            get {
                return ResourceManager.GetString("RibSnapTrappe2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Ztube mds.
        /// </summary>
        public static string RibSnapZMDTt {
            get {
                return ResourceManager.GetString("RibSnapZMDTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface d&apos;insertion et de modification des consoles Ztube gc MDS..
        /// </summary>
        public static string RibSnapZMDTxt {
            get {
                return ResourceManager.GetString("RibSnapZMDTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Z tcol.
        /// </summary>
        public static string RibSnapZTcolTt {
            get {
                return ResourceManager.GetString("RibSnapZTcolTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des consoles Z tcol..
        /// </summary>
        public static string RibSnapZTcolTxt {
            get {
                return ResourceManager.GetString("RibSnapZTcolTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Supprimer les doublons.
        /// </summary>
        public static string RibSupprDoublonTt {
            get {
                return ResourceManager.GetString("RibSupprDoublonTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Permet de supprimer les éléments en doublon..
        /// </summary>
        public static string RibSupprDoublonTxt {
            get {
                return ResourceManager.GetString("RibSupprDoublonTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Symétrie.
        /// </summary>
        public static string RibSymetrieTt {
            get {
                return ResourceManager.GetString("RibSymetrieTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de modification des axes de symétrie..
        /// </summary>
        public static string RibSymetrieTxt {
            get {
                return ResourceManager.GetString("RibSymetrieTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Volets tecvol.
        /// </summary>
        public static string RibTecVol2Tt {
            get {
                return ResourceManager.GetString("RibTecVol2Tt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Modification des volets supports..
        /// </summary>
        public static string RibTecVol2Txt {
            get {
                return ResourceManager.GetString("RibTecVol2Txt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Tours échafaudages.
        /// </summary>
        public static string RibTourechafTt {
            get {
                return ResourceManager.GetString("RibTourechafTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface des tours échafaudages et de réglage de verins.
        ///Uniquement pour les tours d&apos;étaiement..
        /// </summary>
        public static string RibTourechafTxt {
            get {
                return ResourceManager.GetString("RibTourechafTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Vérification Noémi.
        /// </summary>
        public static string RibVerificationTt {
            get {
                return ResourceManager.GetString("RibVerificationTt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Affiche une interface de vérification des systèmes..
        /// </summary>
        public static string RibVerificationTxt {
            get {
                return ResourceManager.GetString("RibVerificationTxt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection par zone.
        /// </summary>
        public static string Selectionner {
            get {
                return ResourceManager.GetString("Selectionner", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Erreur sélection.
        /// </summary>
        public static string SelectionnerErrTitre {
            get {
                return ResourceManager.GetString("SelectionnerErrTitre", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à BRACKET 25.
        /// </summary>
        public static string TypeTourBRACKET25 {
            get {
                return ResourceManager.GetString("TypeTourBRACKET25", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à BRACKET 50.
        /// </summary>
        public static string TypeTourBRACKET50 {
            get {
                return ResourceManager.GetString("TypeTourBRACKET50", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à MEGATEC 100.
        /// </summary>
        public static string TypeTourMT100 {
            get {
                return ResourceManager.GetString("TypeTourMT100", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à MEGATEC 65.
        /// </summary>
        public static string TypeTourMT65 {
            get {
                return ResourceManager.GetString("TypeTourMT65", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à PROP.
        /// </summary>
        public static string TypeTourPROP {
            get {
                return ResourceManager.GetString("TypeTourPROP", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à PROP_ST.
        /// </summary>
        public static string TypeTourPROP_ST {
            get {
                return ResourceManager.GetString("TypeTourPROP_ST", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à TCH.
        /// </summary>
        public static string TypeTourTCH {
            get {
                return ResourceManager.GetString("TypeTourTCH", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à TOEC.
        /// </summary>
        public static string TypeTourTOEC {
            get {
                return ResourceManager.GetString("TypeTourTOEC", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à TOEC_CANTILEVER.
        /// </summary>
        public static string TypeTourTOEC_CANTILEVER {
            get {
                return ResourceManager.GetString("TypeTourTOEC_CANTILEVER", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Avertissement(s).
        /// </summary>
        public static string UC_Avertissement_GB {
            get {
                return ResourceManager.GetString("UC_Avertissement_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Avertissement(s).
        /// </summary>
        public static string UC_Avertissement_TB {
            get {
                return ResourceManager.GetString("UC_Avertissement_TB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Ajout charge coffrage du CBA automatiquement.
        /// </summary>
        public static string UC_Charge_CBAuto {
            get {
                return ResourceManager.GetString("UC_Charge_CBAuto", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Charge d&apos;exécution.
        /// </summary>
        public static string UC_Charge_ChargeExecution {
            get {
                return ResourceManager.GetString("UC_Charge_ChargeExecution", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Epaisseur dalle (gc_verif).
        /// </summary>
        public static string UC_Charge_EpaisseurDalle {
            get {
                return ResourceManager.GetString("UC_Charge_EpaisseurDalle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Charges.
        /// </summary>
        public static string UC_Charge_GBCharge {
            get {
                return ResourceManager.GetString("UC_Charge_GBCharge", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection.
        /// </summary>
        public static string UC_Charge_GBSelection {
            get {
                return ResourceManager.GetString("UC_Charge_GBSelection", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Masse vol béton (kg/m3).
        /// </summary>
        public static string UC_Charge_MasseVolBeton {
            get {
                return ResourceManager.GetString("UC_Charge_MasseVolBeton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Poids coffrage (kgf/m2).
        /// </summary>
        public static string UC_Charge_PoidsCoffrage {
            get {
                return ResourceManager.GetString("UC_Charge_PoidsCoffrage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Entraxe.
        /// </summary>
        public static string UC_CP_Entraxe {
            get {
                return ResourceManager.GetString("UC_CP_Entraxe", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Epaisseur.
        /// </summary>
        public static string UC_CP_Epaisseur {
            get {
                return ResourceManager.GetString("UC_CP_Epaisseur", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Caractéristique de la poutrelle.
        /// </summary>
        public static string UC_CP_GBCP {
            get {
                return ResourceManager.GetString("UC_CP_GBCP", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Détail appuis.
        /// </summary>
        public static string UC_DetailGBAppui {
            get {
                return ResourceManager.GetString("UC_DetailGBAppui", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Résultats.
        /// </summary>
        public static string UC_Tuto_GB {
            get {
                return ResourceManager.GetString("UC_Tuto_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Résultats.
        /// </summary>
        public static string UC_Tuto_TB {
            get {
                return ResourceManager.GetString("UC_Tuto_TB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Détail de la vérification.
        /// </summary>
        public static string UC_VerifDetail_GB {
            get {
                return ResourceManager.GetString("UC_VerifDetail_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Eléments de l&apos;étai.
        /// </summary>
        public static string UC_VerifElements_GB {
            get {
                return ResourceManager.GetString("UC_VerifElements_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à EMax.
        /// </summary>
        public static string UC_VerifEntraxe_EMax {
            get {
                return ResourceManager.GetString("UC_VerifEntraxe_EMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à FMax.
        /// </summary>
        public static string UC_VerifEntraxe_FMax {
            get {
                return ResourceManager.GetString("UC_VerifEntraxe_FMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Détail entraxe limite.
        /// </summary>
        public static string UC_VerifEntraxe_GB {
            get {
                return ResourceManager.GetString("UC_VerifEntraxe_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Exclure de la vérification.
        /// </summary>
        public static string UC_VerifExclus_GB {
            get {
                return ResourceManager.GetString("UC_VerifExclus_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtres.
        /// </summary>
        public static string UC_VerifFiltres_GB {
            get {
                return ResourceManager.GetString("UC_VerifFiltres_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtres étaiement.
        /// </summary>
        public static string UC_VerifFiltresEtaiment {
            get {
                return ResourceManager.GetString("UC_VerifFiltresEtaiment", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Filtres poutrelles.
        /// </summary>
        public static string UC_VerifFiltresPoutrelles {
            get {
                return ResourceManager.GetString("UC_VerifFiltresPoutrelles", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Hors CP.
        /// </summary>
        public static string UC_VerifGlobal_HorsCP {
            get {
                return ResourceManager.GetString("UC_VerifGlobal_HorsCP", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Taux travail.
        /// </summary>
        public static string UC_VerifGlobal_TauxTravail {
            get {
                return ResourceManager.GetString("UC_VerifGlobal_TauxTravail", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à FMax.
        /// </summary>
        public static string UC_VerifPoutrelles_FMax {
            get {
                return ResourceManager.GetString("UC_VerifPoutrelles_FMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à MedMax.
        /// </summary>
        public static string UC_VerifPoutrelles_MedMax {
            get {
                return ResourceManager.GetString("UC_VerifPoutrelles_MedMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Q.
        /// </summary>
        public static string UC_VerifPoutrelles_Q {
            get {
                return ResourceManager.GetString("UC_VerifPoutrelles_Q", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à RedMax.
        /// </summary>
        public static string UC_VerifPoutrelles_RedMax {
            get {
                return ResourceManager.GetString("UC_VerifPoutrelles_RedMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à VedMax.
        /// </summary>
        public static string UC_VerifPoutrelles_VedMax {
            get {
                return ResourceManager.GetString("UC_VerifPoutrelles_VedMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Détail poutrelles PP.
        /// </summary>
        public static string UC_VerifPoutrellesPP_GB {
            get {
                return ResourceManager.GetString("UC_VerifPoutrellesPP_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Détail poutrelles PS.
        /// </summary>
        public static string UC_VerifPoutrellesPS_GB {
            get {
                return ResourceManager.GetString("UC_VerifPoutrellesPS_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Détail poutrelles PSF.
        /// </summary>
        public static string UC_VerifPoutrellesPSF_GB {
            get {
                return ResourceManager.GetString("UC_VerifPoutrellesPSF_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Résultats.
        /// </summary>
        public static string UC_VerifResult_GB {
            get {
                return ResourceManager.GetString("UC_VerifResult_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Résultats CP.
        /// </summary>
        public static string UC_VerifResultCP_GB {
            get {
                return ResourceManager.GetString("UC_VerifResultCP_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Indisponible.
        /// </summary>
        public static string UC_VerifResultCPLim {
            get {
                return ResourceManager.GetString("UC_VerifResultCPLim", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Total.
        /// </summary>
        public static string UC_VerifResultNbSel_TotalSel {
            get {
                return ResourceManager.GetString("UC_VerifResultNbSel_TotalSel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection.
        /// </summary>
        public static string UC_VerifSelection_GB {
            get {
                return ResourceManager.GetString("UC_VerifSelection_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection poutrelles PP.
        /// </summary>
        public static string UC_VerifSelectionPP_GB {
            get {
                return ResourceManager.GetString("UC_VerifSelectionPP_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection poutrelles PS.
        /// </summary>
        public static string UC_VerifSelectionPS_GB {
            get {
                return ResourceManager.GetString("UC_VerifSelectionPS_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection poutrelles PSF.
        /// </summary>
        public static string UC_VerifSelectionPSF_GB {
            get {
                return ResourceManager.GetString("UC_VerifSelectionPSF_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Sélection tour.
        /// </summary>
        public static string UC_VerifSelectionTour_GB {
            get {
                return ResourceManager.GetString("UC_VerifSelectionTour_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Résultats.
        /// </summary>
        public static string UC_VerifTour_GB {
            get {
                return ResourceManager.GetString("UC_VerifTour_GB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à PedMax.
        /// </summary>
        public static string UC_VerifTour_PedMax {
            get {
                return ResourceManager.GetString("UC_VerifTour_PedMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Une erreur inconnue est survenue.
        /// </summary>
        public static string UnexpectedErrorOccuredTitle {
            get {
                return ResourceManager.GetString("UnexpectedErrorOccuredTitle", resourceCulture);
            }
        }
    }
}
