namespace Noemi {
    using System;
    
    
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder.
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class MesTraductions {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal MesTraductions() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager, utilisée par cette classe, mise en cache.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Noemi.MesTraductions", typeof(MesTraductions).Assembly);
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
        
        public static string _1_2 {
            get {
                return ResourceManager.GetString("1/2", resourceCulture);
            }
        }
        
        public static string AbsenceLogiciel {
            get {
                return ResourceManager.GetString("AbsenceLogiciel", resourceCulture);
            }
        }
        
        public static string Acces {
            get {
                return ResourceManager.GetString("Acces", resourceCulture);
            }
        }
        
        public static string AccesConf {
            get {
                return ResourceManager.GetString("AccesConf", resourceCulture);
            }
        }
        
        public static string Belrirel {
            get {
                return ResourceManager.GetString("Belrirel", resourceCulture);
            }
        }
        
        public static string Activation {
            get {
                return ResourceManager.GetString("Activation", resourceCulture);
            }
        }
        
        public static string ADeterminer {
            get {
                return ResourceManager.GetString("ADeterminer", resourceCulture);
            }
        }
        
        public static string Affaire {
            get {
                return ResourceManager.GetString("Affaire", resourceCulture);
            }
        }
        
        public static string AffaireInexistante {
            get {
                return ResourceManager.GetString("AffaireInexistante", resourceCulture);
            }
        }
        
        public static string affaireIntrouvable {
            get {
                return ResourceManager.GetString("affaireIntrouvable", resourceCulture);
            }
        }
        
        public static string AjoutConsoleImpossiblePoutre {
            get {
                return ResourceManager.GetString("AjoutConsoleImpossiblePoutre", resourceCulture);
            }
        }
        
        public static string Ajouter {
            get {
                return ResourceManager.GetString("Ajouter", resourceCulture);
            }
        }
        
        public static string AjouterDimensionPoutrelle {
            get {
                return ResourceManager.GetString("AjouterDimensionPoutrelle", resourceCulture);
            }
        }
        
        public static string AjouterStructureVide {
            get {
                return ResourceManager.GetString("AjouterStructureVide", resourceCulture);
            }
        }
        
        public static string AjoutFranchissementImpossible {
            get {
                return ResourceManager.GetString("AjoutFranchissementImpossible", resourceCulture);
            }
        }
        
        public static string AjoutFranchissementImpossibleConsole {
            get {
                return ResourceManager.GetString("AjoutFranchissementImpossibleConsole", resourceCulture);
            }
        }
        
        public static string AjoutFranchissementImpossibleStab {
            get {
                return ResourceManager.GetString("AjoutFranchissementImpossibleStab", resourceCulture);
            }
        }
        
        public static string AjoutPassagePietonImpossibleFranchissement {
            get {
                return ResourceManager.GetString("AjoutPassagePietonImpossibleFranchissement", resourceCulture);
            }
        }
        
        public static string AjoutPassagePietonImpossibleStab {
            get {
                return ResourceManager.GetString("AjoutPassagePietonImpossibleStab", resourceCulture);
            }
        }
        
        public static string AjoutStabilisateurImpossible {
            get {
                return ResourceManager.GetString("AjoutStabilisateurImpossible", resourceCulture);
            }
        }
        
        public static string AjoutStabilisateurImpossibleConsole {
            get {
                return ResourceManager.GetString("AjoutStabilisateurImpossibleConsole", resourceCulture);
            }
        }
        
        public static string AjoutStabilisateurImpossibleFranchissement {
            get {
                return ResourceManager.GetString("AjoutStabilisateurImpossibleFranchissement", resourceCulture);
            }
        }
        
        public static string Amarrage {
            get {
                return ResourceManager.GetString("Amarrage", resourceCulture);
            }
        }
        
        public static string AmarrageConf {
            get {
                return ResourceManager.GetString("AmarrageConf", resourceCulture);
            }
        }
        
        public static string Amarrages {
            get {
                return ResourceManager.GetString("Amarrages", resourceCulture);
            }
        }
        
        public static string amCourt {
            get {
                return ResourceManager.GetString("amCourt", resourceCulture);
            }
        }
        
        public static string amLong {
            get {
                return ResourceManager.GetString("amLong", resourceCulture);
            }
        }
        
        public static string Annuler {
            get {
                return ResourceManager.GetString("Annuler", resourceCulture);
            }
        }
        
        public static string approximatif {
            get {
                return ResourceManager.GetString("approximatif", resourceCulture);
            }
        }
        
        public static string Appuis {
            get {
                return ResourceManager.GetString("Appuis", resourceCulture);
            }
        }
        
        public static string Attention {
            get {
                return ResourceManager.GetString("Attention", resourceCulture);
            }
        }
        
        public static string Aucun {
            get {
                return ResourceManager.GetString("Aucun", resourceCulture);
            }
        }
        
        public static string AucunCasParticulier {
            get {
                return ResourceManager.GetString("AucunCasParticulier", resourceCulture);
            }
        }
        
        public static string Aucune {
            get {
                return ResourceManager.GetString("Aucune", resourceCulture);
            }
        }
        
        public static string AucunElemExclusVerif {
            get {
                return ResourceManager.GetString("AucunElemExclusVerif", resourceCulture);
            }
        }
        
        public static string AucunElemSpecifique {
            get {
                return ResourceManager.GetString("AucunElemSpecifique", resourceCulture);
            }
        }
        
        public static string AucuneListeSélectionnee {
            get {
                return ResourceManager.GetString("AucuneListeSélectionnee", resourceCulture);
            }
        }
        
        public static string AucunSoldeAffaire {
            get {
                return ResourceManager.GetString("AucunSoldeAffaire", resourceCulture);
            }
        }
        
        public static string AucunSoldeAffaireClient {
            get {
                return ResourceManager.GetString("AucunSoldeAffaireClient", resourceCulture);
            }
        }
        
        public static string AucunSoldeAffaires {
            get {
                return ResourceManager.GetString("AucunSoldeAffaires", resourceCulture);
            }
        }
        
        public static string Auteur {
            get {
                return ResourceManager.GetString("Auteur", resourceCulture);
            }
        }
        
        public static string Avertissement {
            get {
                return ResourceManager.GetString("Avertissement", resourceCulture);
            }
        }
        
        public static string Bache {
            get {
                return ResourceManager.GetString("Bache", resourceCulture);
            }
        }
        
        public static string Boulons {
            get {
                return ResourceManager.GetString("Boulons", resourceCulture);
            }
        }
        
        public static string Calcul {
            get {
                return ResourceManager.GetString("Calcul", resourceCulture);
            }
        }
        
        public static string CalculCep {
            get {
                return ResourceManager.GetString("CalculCep", resourceCulture);
            }
        }

        public static string CalculCla {
            get {
                return ResourceManager.GetString("CalculCla", resourceCulture);
            }
        }

        public static string CalculPre {
            get {
                return ResourceManager.GetString("CalculPre", resourceCulture);
            }
        }
        
        public static string Cale {
            get {
                return ResourceManager.GetString("Cale", resourceCulture);
            }
        }
        
        public static string Camarteau {
            get {
                return ResourceManager.GetString("Camarteau", resourceCulture);
            }
        }
        
        public static string Caracteristique {
            get {
                return ResourceManager.GetString("Caracteristique", resourceCulture);
            }
        }
        
        public static string CaracteristiqueTE {
            get {
                return ResourceManager.GetString("CaracteristiqueTE", resourceCulture);
            }
        }
        
        public static string CartCadreAmarrage {
            get {
                return ResourceManager.GetString("CartCadreAmarrage", resourceCulture);
            }
        }
        
        public static string CartCadreAmarrageCourt {
            get {
                return ResourceManager.GetString("CartCadreAmarrageCourt", resourceCulture);
            }
        }
        
        public static string CartInfoDiago {
            get {
                return ResourceManager.GetString("CartInfoDiago", resourceCulture);
            }
        }
        
        public static string CategorieTerrain {
            get {
                return ResourceManager.GetString("CategorieTerrain", resourceCulture);
            }
        }
        
        public static string Chantier {
            get {
                return ResourceManager.GetString("Chantier", resourceCulture);
            }
        }
        
        public static string ChapeDAmarrage {
            get {
                return ResourceManager.GetString("ChapeDAmarrage", resourceCulture);
            }
        }
        
        public static string Charge {
            get {
                return ResourceManager.GetString("Charge", resourceCulture);
            }
        }
        
        public static string ChargeClasseExp {
            get {
                return ResourceManager.GetString("ChargeClasseExp", resourceCulture);
            }
        }
        
        public static string ChargeExp {
            get {
                return ResourceManager.GetString("ChargeExp", resourceCulture);
            }
        }
        
        public static string chargeRepartie {
            get {
                return ResourceManager.GetString("chargeRepartie", resourceCulture);
            }
        }
        
        public static string classeExpVal {
            get {
                return ResourceManager.GetString("classeExpVal", resourceCulture);
            }
        }
        
        public static string Classique {
            get {
                return ResourceManager.GetString("Classique", resourceCulture);
            }
        }
        
        public static string Clavetage {
            get {
                return ResourceManager.GetString("Clavetage", resourceCulture);
            }
        }
        
        public static string Clavetage1 {
            get {
                return ResourceManager.GetString("Clavetage1", resourceCulture);
            }
        }
        
        public static string Clavetage2 {
            get {
                return ResourceManager.GetString("Clavetage2", resourceCulture);
            }
        }
        
        public static string Clavetage3 {
            get {
                return ResourceManager.GetString("Clavetage3", resourceCulture);
            }
        }
        
        public static string Clavetage4 {
            get {
                return ResourceManager.GetString("Clavetage4", resourceCulture);
            }
        }
        
        public static string Client {
            get {
                return ResourceManager.GetString("Client", resourceCulture);
            }
        }
        
        public static string CodeClient {
            get {
                return ResourceManager.GetString("CodeClient", resourceCulture);
            }
        }
        
        public static string CodeClientIncorrect {
            get {
                return ResourceManager.GetString("CodeClientIncorrect", resourceCulture);
            }
        }
        
        public static string CoeffProba {
            get {
                return ResourceManager.GetString("CoeffProba", resourceCulture);
            }
        }
        
        public static string CoeffSaison {
            get {
                return ResourceManager.GetString("CoeffSaison", resourceCulture);
            }
        }
        
        public static string Colisage {
            get {
                return ResourceManager.GetString("Colisage", resourceCulture);
            }
        }
        
        public static string CollierTalsavik {
            get {
                return ResourceManager.GetString("CollierTalsavik", resourceCulture);
            }
        }
        
        public static string CollierFixe {
            get {
                return ResourceManager.GetString("CollierFixe", resourceCulture);
            }
        }
        
        public static string Commentaire {
            get {
                return ResourceManager.GetString("Commentaire", resourceCulture);
            }
        }
        
        public static string ConclusionNdC_OK {
            get {
                return ResourceManager.GetString("ConclusionNdC_OK", resourceCulture);
            }
        }
        
        public static string ConclusionNdC_P {
            get {
                return ResourceManager.GetString("ConclusionNdC_P", resourceCulture);
            }
        }
        
        public static string ConclusionNdC_PP {
            get {
                return ResourceManager.GetString("ConclusionNdC_PP", resourceCulture);
            }
        }
        
        public static string ConclusionNdC_PS {
            get {
                return ResourceManager.GetString("ConclusionNdC_PS", resourceCulture);
            }
        }
        
        public static string ConclusionNdC_T {
            get {
                return ResourceManager.GetString("ConclusionNdC_T", resourceCulture);
            }
        }
        
        public static string ConclusionNdC2_KO {
            get {
                return ResourceManager.GetString("ConclusionNdC2_KO", resourceCulture);
            }
        }
        
        public static string ConclusionNdC2_OK {
            get {
                return ResourceManager.GetString("ConclusionNdC2_OK", resourceCulture);
            }
        }
        
        public static string conclusionPoteauIntExtPluriels {
            get {
                return ResourceManager.GetString("conclusionPoteauIntExtPluriels", resourceCulture);
            }
        }
        
        public static string conclusionPoteauIntExtSingulier {
            get {
                return ResourceManager.GetString("conclusionPoteauIntExtSingulier", resourceCulture);
            }
        }
        
        public static string config_correct {
            get {
                return ResourceManager.GetString("config_correct", resourceCulture);
            }
        }
        
        public static string config_incorrect {
            get {
                return ResourceManager.GetString("config_incorrect", resourceCulture);
            }
        }
        
        public static string ConnexionGAE2 {
            get {
                return ResourceManager.GetString("ConnexionGAE2", resourceCulture);
            }
        }
        
        public static string console {
            get {
                return ResourceManager.GetString("console", resourceCulture);
            }
        }
        
        public static string ConsoleCharge {
            get {
                return ResourceManager.GetString("ConsoleCharge", resourceCulture);
            }
        }
        
        public static string ConsolesConf {
            get {
                return ResourceManager.GetString("ConsolesConf", resourceCulture);
            }
        }
        
        public static string contreventement {
            get {
                return ResourceManager.GetString("contreventement", resourceCulture);
            }
        }
        
        public static string CopieImpossible {
            get {
                return ResourceManager.GetString("CopieImpossible", resourceCulture);
            }
        }
        
        public static string CP {
            get {
                return ResourceManager.GetString("CP", resourceCulture);
            }
        }
        
        public static string Date {
            get {
                return ResourceManager.GetString("Date", resourceCulture);
            }
        }
        
        public static string DateC {
            get {
                return ResourceManager.GetString("DateC", resourceCulture);
            }
        }
        
        public static string DateDeLivraison {
            get {
                return ResourceManager.GetString("DateDeLivraison", resourceCulture);
            }
        }
        
        public static string DateListe {
            get {
                return ResourceManager.GetString("DateListe", resourceCulture);
            }
        }
        
        public static string DateSolde {
            get {
                return ResourceManager.GetString("DateSolde", resourceCulture);
            }
        }
        
        public static string DateTarif {
            get {
                return ResourceManager.GetString("DateTarif", resourceCulture);
            }
        }
        
        public static string Deformation {
            get {
                return ResourceManager.GetString("Deformation", resourceCulture);
            }
        }
        
        public static string Degagement {
            get {
                return ResourceManager.GetString("Degagement", resourceCulture);
            }
        }

        public static string DemandeLicence {
            get {
                return ResourceManager.GetString("DemandeLicence", resourceCulture);
            }
        }

        public static string DemandeLicencePriseEnCompte {
            get {
                return ResourceManager.GetString("DemandeLicencePriseEnCompte", resourceCulture);
            }
        }

        public static string DemandeLicenceTraitement {
            get {
                return ResourceManager.GetString("DemandeLicenceTraitement", resourceCulture);
            }
        }
        
        public static string demi_moise {
            get {
                return ResourceManager.GetString("demi_moise", resourceCulture);
            }
        }
        
        public static string DemoExpire {
            get {
                return ResourceManager.GetString("DemoExpire", resourceCulture);
            }
        }
        
        public static string Depart {
            get {
                return ResourceManager.GetString("Depart", resourceCulture);
            }
        }

        public static string depart_facade {
            get {
                return ResourceManager.GetString("depart_facade", resourceCulture);
            }
        }
        
        public static string Depart1 {
            get {
                return ResourceManager.GetString("Depart1", resourceCulture);
            }
        }
        
        public static string Depart2 {
            get {
                return ResourceManager.GetString("Depart2", resourceCulture);
            }
        }
        
        public static string DepartConf {
            get {
                return ResourceManager.GetString("DepartConf", resourceCulture);
            }
        }
        
        public static string DepartM1 {
            get {
                return ResourceManager.GetString("DepartM1", resourceCulture);
            }
        }
        
        public static string DepartM2 {
            get {
                return ResourceManager.GetString("DepartM2", resourceCulture);
            }
        }
        
        public static string DepartM3 {
            get {
                return ResourceManager.GetString("DepartM3", resourceCulture);
            }
        }
        
        public static string DepartM4 {
            get {
                return ResourceManager.GetString("DepartM4", resourceCulture);
            }
        }
        
        public static string Description {
            get {
                return ResourceManager.GetString("Description", resourceCulture);
            }
        }
        
        public static string DescriptionIncorrecte {
            get {
                return ResourceManager.GetString("DescriptionIncorrecte", resourceCulture);
            }
        }
        
        public static string DescriptionIncorrecteMessage {
            get {
                return ResourceManager.GetString("DescriptionIncorrecteMessage", resourceCulture);
            }
        }
        
        public static string Designation {
            get {
                return ResourceManager.GetString("Designation", resourceCulture);
            }
        }
        
        public static string DessinLibre {
            get {
                return ResourceManager.GetString("DessinLibre", resourceCulture);
            }
        }
        
        public static string detaille {
            get {
                return ResourceManager.GetString("detaille", resourceCulture);
            }
        }
        
        public static string DeverouillerColonne {
            get {
                return ResourceManager.GetString("DeverouillerColonne", resourceCulture);
            }
        }
        
        public static string DiagAuto {
            get {
                return ResourceManager.GetString("DiagAuto", resourceCulture);
            }
        }
        
        public static string DiagConf {
            get {
                return ResourceManager.GetString("DiagConf", resourceCulture);
            }
        }
        
        public static string Diago {
            get {
                return ResourceManager.GetString("Diago", resourceCulture);
            }
        }
        
        public static string Diagonales {
            get {
                return ResourceManager.GetString("Diagonales", resourceCulture);
            }
        }
        
        public static string DiagPieton {
            get {
                return ResourceManager.GetString("DiagPieton", resourceCulture);
            }
        }
        
        public static string Diametre {
            get {
                return ResourceManager.GetString("Diametre", resourceCulture);
            }
        }
        
        public static string diametre_superieur {
            get {
                return ResourceManager.GetString("diametre_superieur", resourceCulture);
            }
        }
        
        public static string DimensionIncorrecte {
            get {
                return ResourceManager.GetString("DimensionIncorrecte", resourceCulture);
            }
        }
        
        public static string DimensionPoutrelleManquante {
            get {
                return ResourceManager.GetString("DimensionPoutrelleManquante", resourceCulture);
            }
        }
        
        public static string DimIncorrecte {
            get {
                return ResourceManager.GetString("DimIncorrecte", resourceCulture);
            }
        }
        
        public static string distance_plancher_facade_trop_grande {
            get {
                return ResourceManager.GetString("distance_plancher_facade_trop_grande", resourceCulture);
            }
        }
        
        public static string Divers {
            get {
                return ResourceManager.GetString("Divers", resourceCulture);
            }
        }
        
        public static string Dossier {
            get {
                return ResourceManager.GetString("Dossier", resourceCulture);
            }
        }
        
        public static string Droite {
            get {
                return ResourceManager.GetString("Droite", resourceCulture);
            }
        }
        
        public static string DureeChantier {
            get {
                return ResourceManager.GetString("DureeChantier", resourceCulture);
            }
        }
        
        public static string echafaudage {
            get {
                return ResourceManager.GetString("echafaudage", resourceCulture);
            }
        }
        
        public static string EchafBach {
            get {
                return ResourceManager.GetString("EchafBach", resourceCulture);
            }
        }
        
        public static string EchaffRecouvert {
            get {
                return ResourceManager.GetString("EchaffRecouvert", resourceCulture);
            }
        }
        
        public static string ECHAFilet {
            get {
                return ResourceManager.GetString("ECHAFilet", resourceCulture);
            }
        }
        
        public static string EchafNonBach {
            get {
                return ResourceManager.GetString("EchafNonBach", resourceCulture);
            }
        }
        
        public static string EcraserFichier {
            get {
                return ResourceManager.GetString("EcraserFichier", resourceCulture);
            }
        }
        
        public static string EffortaAncrage {
            get {
                return ResourceManager.GetString("EffortaAncrage", resourceCulture);
            }
        }
        
        public static string EffortAncrage {
            get {
                return ResourceManager.GetString("EffortAncrage", resourceCulture);
            }
        }
        
        public static string Embase {
            get {
                return ResourceManager.GetString("Embase", resourceCulture);
            }
        }
        
        public static string EmbasePlatine {
            get {
                return ResourceManager.GetString("EmbasePlatine", resourceCulture);
            }
        }
        
        public static string Emplacement {
            get {
                return ResourceManager.GetString("Emplacement", resourceCulture);
            }
        }
        
        public static string Enregistrement {
            get {
                return ResourceManager.GetString("Enregistrement", resourceCulture);
            }
        }
        
        public static string EnregistrementListe {
            get {
                return ResourceManager.GetString("EnregistrementListe", resourceCulture);
            }
        }
        
        public static string EnregistrementPDF {
            get {
                return ResourceManager.GetString("EnregistrementPDF", resourceCulture);
            }
        }
        
        public static string EnregistrementRef {
            get {
                return ResourceManager.GetString("EnregistrementRef", resourceCulture);
            }
        }
        
        public static string EnregistrementTarifs {
            get {
                return ResourceManager.GetString("EnregistrementTarifs", resourceCulture);
            }
        }
        
        public static string EnregistrementTarifs1 {
            get {
                return ResourceManager.GetString("EnregistrementTarifs1", resourceCulture);
            }
        }
        
        public static string Entreprise {
            get {
                return ResourceManager.GetString("Entreprise", resourceCulture);
            }
        }
        
        public static string EPFIX {
            get {
                return ResourceManager.GetString("EPFIX", resourceCulture);
            }
        }
        
        public static string epi {
            get {
                return ResourceManager.GetString("epi", resourceCulture);
            }
        }
        
        public static string EPMILLS {
            get {
                return ResourceManager.GetString("EPMILLS", resourceCulture);
            }
        }
        
        public static string Erreur {
            get {
                return ResourceManager.GetString("Erreur", resourceCulture);
            }
        }
        
        public static string erreur_diametre {
            get {
                return ResourceManager.GetString("erreur_diametre", resourceCulture);
            }
        }
        
        public static string erreur_longueurFM {
            get {
                return ResourceManager.GetString("erreur_longueurFM", resourceCulture);
            }
        }
        
        public static string Erreur15 {
            get {
                return ResourceManager.GetString("Erreur15", resourceCulture);
            }
        }
        
        public static string Erreur16 {
            get {
                return ResourceManager.GetString("Erreur16", resourceCulture);
            }
        }
        
        public static string Erreur17 {
            get {
                return ResourceManager.GetString("Erreur17", resourceCulture);
            }
        }
        
        public static string Erreur2 {
            get {
                return ResourceManager.GetString("Erreur2", resourceCulture);
            }
        }
        
        public static string Erreur3 {
            get {
                return ResourceManager.GetString("Erreur3", resourceCulture);
            }
        }
        
        public static string Erreur3D {
            get {
                return ResourceManager.GetString("Erreur3D", resourceCulture);
            }
        }
        
        public static string Erreur4 {
            get {
                return ResourceManager.GetString("Erreur4", resourceCulture);
            }
        }
        
        public static string Erreur5 {
            get {
                return ResourceManager.GetString("Erreur5", resourceCulture);
            }
        }
        
        public static string Erreur9 {
            get {
                return ResourceManager.GetString("Erreur9", resourceCulture);
            }
        }
        
        public static string ErreurAjoutColonne {
            get {
                return ResourceManager.GetString("ErreurAjoutColonne", resourceCulture);
            }
        }
        
        public static string ErreurAppli {
            get {
                return ResourceManager.GetString("ErreurAppli", resourceCulture);
            }
        }
        
        public static string ErreurBlockImbriq {
            get {
                return ResourceManager.GetString("ErreurBlockImbriq", resourceCulture);
            }
        }
        
        public static string ErreurCalcul {
            get {
                return ResourceManager.GetString("ErreurCalcul", resourceCulture);
            }
        }
        
        public static string ErreurChamp {
            get {
                return ResourceManager.GetString("ErreurChamp", resourceCulture);
            }
        }
        
        public static string ErreurChargementFichier {
            get {
                return ResourceManager.GetString("ErreurChargementFichier", resourceCulture);
            }
        }
        
        public static string ErreurChargementForm {
            get {
                return ResourceManager.GetString("ErreurChargementForm", resourceCulture);
            }
        }
        
        public static string ErreurChoixContreventement {
            get {
                return ResourceManager.GetString("ErreurChoixContreventement", resourceCulture);
            }
        }
        
        public static string ErreurCle {
            get {
                return ResourceManager.GetString("ErreurCle", resourceCulture);
            }
        }
        
        public static string ErreurCodeAffaire {
            get {
                return ResourceManager.GetString("ErreurCodeAffaire", resourceCulture);
            }
        }
        
        public static string ErreurCodeAffaireNonExistant {
            get {
                return ResourceManager.GetString("ErreurCodeAffaireNonExistant", resourceCulture);
            }
        }
        
        public static string ErreurCodeSpecif {
            get {
                return ResourceManager.GetString("ErreurCodeSpecif", resourceCulture);
            }
        }
        
        public static string ErreurConfigDepartAlsazo {
            get {
                return ResourceManager.GetString("ErreurConfigDepartAlsazo", resourceCulture);
            }
        }
        
        public static string ErreurConnexionGAE {
            get {
                return ResourceManager.GetString("ErreurConnexionGAE", resourceCulture);
            }
        }
        
        public static string ErreurCopie {
            get {
                return ResourceManager.GetString("ErreurCopie", resourceCulture);
            }
        }
        
        public static string ErreurDegagement {
            get {
                return ResourceManager.GetString("ErreurDegagement", resourceCulture);
            }
        }
        
        public static string ErreurDLMaj {
            get {
                return ResourceManager.GetString("ErreurDLMaj", resourceCulture);
            }
        }
        
        public static string ErreurDownload {
            get {
                return ResourceManager.GetString("ErreurDownload", resourceCulture);
            }
        }
        
        public static string ErreurDxf {
            get {
                return ResourceManager.GetString("ErreurDxf", resourceCulture);
            }
        }
        
        public static string ErreurDxf2 {
            get {
                return ResourceManager.GetString("ErreurDxf2", resourceCulture);
            }
        }
        
        public static string ErreurExportation {
            get {
                return ResourceManager.GetString("ErreurExportation", resourceCulture);
            }
        }
        
        public static string ErreurFichierGAE {
            get {
                return ResourceManager.GetString("ErreurFichierGAE", resourceCulture);
            }
        }
        
        public static string ErreurFormulaire {
            get {
                return ResourceManager.GetString("ErreurFormulaire", resourceCulture);
            }
        }
        
        public static string ErreurGAE {
            get {
                return ResourceManager.GetString("ErreurGAE", resourceCulture);
            }
        }
        
        public static string ErreurHauteurAlsazo {
            get {
                return ResourceManager.GetString("ErreurHauteurAlsazo", resourceCulture);
            }
        }
        
        public static string ErreurHauteurAlsazoClient {
            get {
                return ResourceManager.GetString("ErreurHauteurAlsazoClient", resourceCulture);
            }
        }
        
        public static string ErreurHauteurNorme {
            get {
                return ResourceManager.GetString("ErreurHauteurNorme", resourceCulture);
            }
        }
        
        public static string ErreurImpressionT {
            get {
                return ResourceManager.GetString("ErreurImpressionT", resourceCulture);
            }
        }
        
        public static string ErreurInfoCouvreurs {
            get {
                return ResourceManager.GetString("ErreurInfoCouvreurs", resourceCulture);
            }
        }
        
        public static string ErreurLargueurMaillePassagePieton {
            get {
                return ResourceManager.GetString("ErreurLargueurMaillePassagePieton", resourceCulture);
            }
        }
        
        public static string ErreurLien {
            get {
                return ResourceManager.GetString("ErreurLien", resourceCulture);
            }
        }
        
        public static string ErreurLongueurNorme {
            get {
                return ResourceManager.GetString("ErreurLongueurNorme", resourceCulture);
            }
        }
        
        public static string ErreurMajPoidTarif {
            get {
                return ResourceManager.GetString("ErreurMajPoidTarif", resourceCulture);
            }
        }
        
        public static string ErreurMessageHauteurMinitour {
            get {
                return ResourceManager.GetString("ErreurMessageHauteurMinitour", resourceCulture);
            }
        }
        
        public static string ErreurMoise {
            get {
                return ResourceManager.GetString("ErreurMoise", resourceCulture);
            }
        }
        
        public static string ErreurMoisePlancher {
            get {
                return ResourceManager.GetString("ErreurMoisePlancher", resourceCulture);
            }
        }
        
        public static string ErreurOuvertureExtremite {
            get {
                return ResourceManager.GetString("ErreurOuvertureExtremite", resourceCulture);
            }
        }
        
        public static string ErreurOuvertureNoemi {
            get {
                return ResourceManager.GetString("ErreurOuvertureNoemi", resourceCulture);
            }
        }
        
        public static string ErreurParametrage {
            get {
                return ResourceManager.GetString("ErreurParametrage", resourceCulture);
            }
        }
        
        public static string ErreurPassagePietonAlsazo {
            get {
                return ResourceManager.GetString("ErreurPassagePietonAlsazo", resourceCulture);
            }
        }
        
        public static string ErreurPieceNegatif {
            get {
                return ResourceManager.GetString("ErreurPieceNegatif", resourceCulture);
            }
        }
        
        public static string ErreurPlan3D {
            get {
                return ResourceManager.GetString("ErreurPlan3D", resourceCulture);
            }
        }
        
        public static string ErreurPlancher {
            get {
                return ResourceManager.GetString("ErreurPlancher", resourceCulture);
            }
        }
        
        public static string ErreurPyloneValeursExtremes {
            get {
                return ResourceManager.GetString("ErreurPyloneValeursExtremes", resourceCulture);
            }
        }
        
        public static string ErreurPyloneValeursProches {
            get {
                return ResourceManager.GetString("ErreurPyloneValeursProches", resourceCulture);
            }
        }
        
        public static string ErreurRegistre {
            get {
                return ResourceManager.GetString("ErreurRegistre", resourceCulture);
            }
        }
        
        public static string ErreurSaisie {
            get {
                return ResourceManager.GetString("ErreurSaisie", resourceCulture);
            }
        }
        
        public static string ErreurSaisieEntier {
            get {
                return ResourceManager.GetString("ErreurSaisieEntier", resourceCulture);
            }
        }
        
        public static string ErreurSaisieNumerique {
            get {
                return ResourceManager.GetString("ErreurSaisieNumerique", resourceCulture);
            }
        }
        
        public static string ErreurSelectionDossier {
            get {
                return ResourceManager.GetString("ErreurSelectionDossier", resourceCulture);
            }
        }
        
        public static string ErreurSelectionFichier {
            get {
                return ResourceManager.GetString("ErreurSelectionFichier", resourceCulture);
            }
        }
        
        public static string ErreurSelectionZip {
            get {
                return ResourceManager.GetString("ErreurSelectionZip", resourceCulture);
            }
        }
        
        public static string ErreurStructureGAE {
            get {
                return ResourceManager.GetString("ErreurStructureGAE", resourceCulture);
            }
        }
        
        public static string ErreurTitreHauteurMiniTour {
            get {
                return ResourceManager.GetString("ErreurTitreHauteurMiniTour", resourceCulture);
            }
        }
        
        public static string ErreurTotaleNulle {
            get {
                return ResourceManager.GetString("ErreurTotaleNulle", resourceCulture);
            }
        }
        
        public static string ErrMail {
            get {
                return ResourceManager.GetString("ErrMail", resourceCulture);
            }
        }
        
        public static string TalsavikHexa {
            get {
                return ResourceManager.GetString("TalsavikHexa", resourceCulture);
            }
        }
        
        public static string TalsavikMds {
            get {
                return ResourceManager.GetString("TalsavikMds", resourceCulture);
            }
        }
        
        public static string TalsavikMini {
            get {
                return ResourceManager.GetString("TalsavikMini", resourceCulture);
            }
        }
        
        public static string Escalier {
            get {
                return ResourceManager.GetString("Escalier", resourceCulture);
            }
        }
        
        public static string EstDejaOuvert {
            get {
                return ResourceManager.GetString("EstDejaOuvert", resourceCulture);
            }
        }
        
        public static string Et {
            get {
                return ResourceManager.GetString("Et", resourceCulture);
            }
        }
        
        public static string ex_amarrageDC {
            get {
                return ResourceManager.GetString("ex_amarrageDC", resourceCulture);
            }
        }
        
        public static string ex_DegMoiseDIagDC {
            get {
                return ResourceManager.GetString("ex_DegMoiseDIagDC", resourceCulture);
            }
        }
        
        public static string ex_DiagAUto {
            get {
                return ResourceManager.GetString("ex_DiagAUto", resourceCulture);
            }
        }
        
        public static string ex_LargeurRow {
            get {
                return ResourceManager.GetString("ex_LargeurRow", resourceCulture);
            }
        }
        
        public static string ex_PassagePIetonDC {
            get {
                return ResourceManager.GetString("ex_PassagePIetonDC", resourceCulture);
            }
        }
        
        public static string ex_PlancherHaut {
            get {
                return ResourceManager.GetString("ex_PlancherHaut", resourceCulture);
            }
        }
        
        public static string ex_protectCouvreurDC {
            get {
                return ResourceManager.GetString("ex_protectCouvreurDC", resourceCulture);
            }
        }
        
        public static string ex_StabDC {
            get {
                return ResourceManager.GetString("ex_StabDC", resourceCulture);
            }
        }
        
        public static string Execution {
            get {
                return ResourceManager.GetString("Execution", resourceCulture);
            }
        }
        
        public static string Export {
            get {
                return ResourceManager.GetString("Export", resourceCulture);
            }
        }
        
        public static string ExportPrix_Demontage {
            get {
                return ResourceManager.GetString("ExportPrix_Demontage", resourceCulture);
            }
        }

        public static string ExportPrix_DeposePP {
            get {
                return ResourceManager.GetString("ExportPrix_DeposePP", resourceCulture);
            }
        }
        
        public static string ExportPrix_DeposePS {
            get {
                return ResourceManager.GetString("ExportPrix_DeposePS", resourceCulture);
            }
        }
        
        public static string ExportPrix_DeposeTours {
            get {
                return ResourceManager.GetString("ExportPrix_DeposeTours", resourceCulture);
            }
        }
        
        public static string ExportPrix_DureeLoc {
            get {
                return ResourceManager.GetString("ExportPrix_DureeLoc", resourceCulture);
            }
        }
        
        public static string ExportPrix_InfoDecompte {
            get {
                return ResourceManager.GetString("ExportPrix_InfoDecompte", resourceCulture);
            }
        }
        
        public static string ExportPrix_Location {
            get {
                return ResourceManager.GetString("ExportPrix_Location", resourceCulture);
            }
        }
        
        public static string ExportPrix_LocPP {
            get {
                return ResourceManager.GetString("ExportPrix_LocPP", resourceCulture);
            }
        }
        
        public static string ExportPrix_LocPS {
            get {
                return ResourceManager.GetString("ExportPrix_LocPS", resourceCulture);
            }
        }
        
        public static string ExportPrix_LocTour {
            get {
                return ResourceManager.GetString("ExportPrix_LocTour", resourceCulture);
            }
        }
        
        public static string ExportPrix_MainDOeuvre {
            get {
                return ResourceManager.GetString("ExportPrix_MainDOeuvre", resourceCulture);
            }
        }
        
        public static string ExportPrix_MajorationColis {
            get {
                return ResourceManager.GetString("ExportPrix_MajorationColis", resourceCulture);
            }
        }
        
        public static string ExportPrix_Montage {
            get {
                return ResourceManager.GetString("ExportPrix_Montage", resourceCulture);
            }
        }
        
        public static string ExportPrix_ParamPrix {
            get {
                return ResourceManager.GetString("ExportPrix_ParamPrix", resourceCulture);
            }
        }
        
        public static string ExportPrix_PoidsTours {
            get {
                return ResourceManager.GetString("ExportPrix_PoidsTours", resourceCulture);
            }
        }
        
        public static string ExportPrix_PoidsToursM2 {
            get {
                return ResourceManager.GetString("ExportPrix_PoidsToursM2", resourceCulture);
            }
        }
        
        public static string ExportPrix_PosePP {
            get {
                return ResourceManager.GetString("ExportPrix_PosePP", resourceCulture);
            }
        }
        
        public static string ExportPrix_PosePS {
            get {
                return ResourceManager.GetString("ExportPrix_PosePS", resourceCulture);
            }
        }
        
        public static string ExportPrix_PoseTours {
            get {
                return ResourceManager.GetString("ExportPrix_PoseTours", resourceCulture);
            }
        }
        
        public static string ExportPrix_PP {
            get {
                return ResourceManager.GetString("ExportPrix_PP", resourceCulture);
            }
        }
        
        public static string ExportPrix_PS {
            get {
                return ResourceManager.GetString("ExportPrix_PS", resourceCulture);
            }
        }
        
        public static string ExportPrix_QtPP {
            get {
                return ResourceManager.GetString("ExportPrix_QtPP", resourceCulture);
            }
        }
        
        public static string ExportPrix_QtPS {
            get {
                return ResourceManager.GetString("ExportPrix_QtPS", resourceCulture);
            }
        }
        
        public static string ExportPrix_Total {
            get {
                return ResourceManager.GetString("ExportPrix_Total", resourceCulture);
            }
        }
        
        public static string ExportPrix_Tour {
            get {
                return ResourceManager.GetString("ExportPrix_Tour", resourceCulture);
            }
        }
        
        public static string Ext {
            get {
                return ResourceManager.GetString("Ext", resourceCulture);
            }
        }
        
        public static string Exterieures {
            get {
                return ResourceManager.GetString("Exterieures", resourceCulture);
            }
        }
        
        public static string Exterieurs {
            get {
                return ResourceManager.GetString("Exterieurs", resourceCulture);
            }
        }
        
        public static string F {
            get {
                return ResourceManager.GetString("F", resourceCulture);
            }
        }
        
        public static string Face {
            get {
                return ResourceManager.GetString("Face", resourceCulture);
            }
        }
        
        public static string Ferme {
            get {
                return ResourceManager.GetString("Ferme", resourceCulture);
            }
        }
        
        public static string fichierCorrompu {
            get {
                return ResourceManager.GetString("fichierCorrompu", resourceCulture);
            }
        }
        
        public static string FichierExcel {
            get {
                return ResourceManager.GetString("FichierExcel", resourceCulture);
            }
        }
        
        public static string FichierImage {
            get {
                return ResourceManager.GetString("FichierImage", resourceCulture);
            }
        }
        
        public static string FichierPDF {
            get {
                return ResourceManager.GetString("FichierPDF", resourceCulture);
            }
        }
        
        public static string FiletPoros {
            get {
                return ResourceManager.GetString("FiletPoros", resourceCulture);
            }
        }
        
        public static string FiletPoros2050Text {
            get {
                return ResourceManager.GetString("FiletPoros2050Text", resourceCulture);
            }
        }
        
        public static string FiletPoros50 {
            get {
                return ResourceManager.GetString("FiletPoros50", resourceCulture);
            }
        }
        
        public static string FiletPoros50Text {
            get {
                return ResourceManager.GetString("FiletPoros50Text", resourceCulture);
            }
        }
        
        public static string FilterDXF {
            get {
                return ResourceManager.GetString("FilterDXF", resourceCulture);
            }
        }
        
        public static string FilterENT {
            get {
                return ResourceManager.GetString("FilterENT", resourceCulture);
            }
        }
        
        public static string FilterMLS {
            get {
                return ResourceManager.GetString("FilterMLS", resourceCulture);
            }
        }
        
        public static string FilterXLS {
            get {
                return ResourceManager.GetString("FilterXLS", resourceCulture);
            }
        }
        
        public static string FilterXLSX {
            get {
                return ResourceManager.GetString("FilterXLSX", resourceCulture);
            }
        }
        
        public static string Finition {
            get {
                return ResourceManager.GetString("Finition", resourceCulture);
            }
        }
        
        public static string Finition1 {
            get {
                return ResourceManager.GetString("Finition1", resourceCulture);
            }
        }
        
        public static string Finition2 {
            get {
                return ResourceManager.GetString("Finition2", resourceCulture);
            }
        }
        
        public static string FinitionConf {
            get {
                return ResourceManager.GetString("FinitionConf", resourceCulture);
            }
        }
        
        public static string FlanCharge {
            get {
                return ResourceManager.GetString("FlanCharge", resourceCulture);
            }
        }
        
        public static string Fourche1 {
            get {
                return ResourceManager.GetString("Fourche1", resourceCulture);
            }
        }
        
        public static string Fourche2 {
            get {
                return ResourceManager.GetString("Fourche2", resourceCulture);
            }
        }
        
        public static string Fourche3 {
            get {
                return ResourceManager.GetString("Fourche3", resourceCulture);
            }
        }
        
        public static string Fourche4 {
            get {
                return ResourceManager.GetString("Fourche4", resourceCulture);
            }
        }
        
        public static string Fourche5 {
            get {
                return ResourceManager.GetString("Fourche5", resourceCulture);
            }
        }
        
        public static string Fourche6 {
            get {
                return ResourceManager.GetString("Fourche6", resourceCulture);
            }
        }
        
        public static string Fourche7 {
            get {
                return ResourceManager.GetString("Fourche7", resourceCulture);
            }
        }
        
        public static string Fourche8 {
            get {
                return ResourceManager.GetString("Fourche8", resourceCulture);
            }
        }
        
        public static string FourcheNonRep {
            get {
                return ResourceManager.GetString("FourcheNonRep", resourceCulture);
            }
        }
        
        public static string Fourches {
            get {
                return ResourceManager.GetString("Fourches", resourceCulture);
            }
        }
        
        public static string FranchConf {
            get {
                return ResourceManager.GetString("FranchConf", resourceCulture);
            }
        }
        
        public static string Franchissement {
            get {
                return ResourceManager.GetString("Franchissement", resourceCulture);
            }
        }
        
        public static string Galet600KGAvecEmbase {
            get {
                return ResourceManager.GetString("Galet600KGAvecEmbase", resourceCulture);
            }
        }
        
        public static string GaletDroit2000kg {
            get {
                return ResourceManager.GetString("GaletDroit2000kg", resourceCulture);
            }
        }
        
        public static string GardeCorpsMDS {
            get {
                return ResourceManager.GetString("GardeCorpsMDS", resourceCulture);
            }
        }
        
        public static string Gauche {
            get {
                return ResourceManager.GetString("Gauche", resourceCulture);
            }
        }
        
        public static string GC {
            get {
                return ResourceManager.GetString("GC", resourceCulture);
            }
        }
        
        public static string GCConf {
            get {
                return ResourceManager.GetString("GCConf", resourceCulture);
            }
        }
        
        public static string GCExt {
            get {
                return ResourceManager.GetString("GCExt", resourceCulture);
            }
        }
        
        public static string GCExtInt {
            get {
                return ResourceManager.GetString("GCExtInt", resourceCulture);
            }
        }
        
        public static string GCIntertours {
            get {
                return ResourceManager.GetString("GCIntertours", resourceCulture);
            }
        }
        
        public static string GCLisseEPI {
            get {
                return ResourceManager.GetString("GCLisseEPI", resourceCulture);
            }
        }
        
        public static string GCLisseGCMontage {
            get {
                return ResourceManager.GetString("GCLisseGCMontage", resourceCulture);
            }
        }
        
        public static string GCMDS {
            get {
                return ResourceManager.GetString("GCMDS", resourceCulture);
            }
        }
        
        public static string GCMoiseEPI {
            get {
                return ResourceManager.GetString("GCMoiseEPI", resourceCulture);
            }
        }
        
        public static string GCMoiseGCMontage {
            get {
                return ResourceManager.GetString("GCMoiseGCMontage", resourceCulture);
            }
        }
        
        public static string GCPresto {
            get {
                return ResourceManager.GetString("GCPresto", resourceCulture);
            }
        }
        
        public static string GenerationAuto {
            get {
                return ResourceManager.GetString("GenerationAuto", resourceCulture);
            }
        }
        
        public static string GoupillageCouvreur {
            get {
                return ResourceManager.GetString("GoupillageCouvreur", resourceCulture);
            }
        }
        
        public static string GoupillageCouvreurHeader {
            get {
                return ResourceManager.GetString("GoupillageCouvreurHeader", resourceCulture);
            }
        }
        
        public static string Goupilles {
            get {
                return ResourceManager.GetString("Goupilles", resourceCulture);
            }
        }
        
        public static string Hauteur {
            get {
                return ResourceManager.GetString("Hauteur", resourceCulture);
            }
        }
        
        public static string hauteur_structure {
            get {
                return ResourceManager.GetString("hauteur_structure", resourceCulture);
            }
        }
        
        public static string HauteurCOnf {
            get {
                return ResourceManager.GetString("HauteurCOnf", resourceCulture);
            }
        }
        
        public static string HauteurGC {
            get {
                return ResourceManager.GetString("HauteurGC", resourceCulture);
            }
        }
        
        public static string HauteurIncorrecte {
            get {
                return ResourceManager.GetString("HauteurIncorrecte", resourceCulture);
            }
        }
        
        public static string HauteurLimiteDegag {
            get {
                return ResourceManager.GetString("HauteurLimiteDegag", resourceCulture);
            }
        }
        
        public static string HauteurLimiteDegagHeader {
            get {
                return ResourceManager.GetString("HauteurLimiteDegagHeader", resourceCulture);
            }
        }
        
        public static string HauteurPlancher {
            get {
                return ResourceManager.GetString("HauteurPlancher", resourceCulture);
            }
        }
        
        public static string HauteurPlancherMini {
            get {
                return ResourceManager.GetString("HauteurPlancherMini", resourceCulture);
            }
        }
        
        public static string HauteurTravail {
            get {
                return ResourceManager.GetString("HauteurTravail", resourceCulture);
            }
        }
        
        public static string HautLarg {
            get {
                return ResourceManager.GetString("HautLarg", resourceCulture);
            }
        }
        
        public static string HautMax {
            get {
                return ResourceManager.GetString("HautMax", resourceCulture);
            }
        }
        
        public static string HautMin {
            get {
                return ResourceManager.GetString("HautMin", resourceCulture);
            }
        }
        
        public static string HtMinMax {
            get {
                return ResourceManager.GetString("HtMinMax", resourceCulture);
            }
        }
        
        public static string IdRevit {
            get {
                return ResourceManager.GetString("IdRevit", resourceCulture);
            }
        }
        
        public static string import_revit {
            get {
                return ResourceManager.GetString("import_revit", resourceCulture);
            }
        }
        
        public static string import_sketchup {
            get {
                return ResourceManager.GetString("import_sketchup", resourceCulture);
            }
        }
        
        public static string ImporterLogo {
            get {
                return ResourceManager.GetString("ImporterLogo", resourceCulture);
            }
        }
        
        public static string ImpressionA {
            get {
                return ResourceManager.GetString("ImpressionA", resourceCulture);
            }
        }
        
        public static string ImprimerAnnuler {
            get {
                return ResourceManager.GetString("ImprimerAnnuler", resourceCulture);
            }
        }
        
        public static string Info {
            get {
                return ResourceManager.GetString("Info", resourceCulture);
            }
        }
        
        public static string info_distance_plancher_facade {
            get {
                return ResourceManager.GetString("info_distance_plancher_facade", resourceCulture);
            }
        }
        
        public static string Info1TransfertGAE {
            get {
                return ResourceManager.GetString("Info1TransfertGAE", resourceCulture);
            }
        }
        
        public static string Info2TransfertGAE {
            get {
                return ResourceManager.GetString("Info2TransfertGAE", resourceCulture);
            }
        }
        
        public static string InfoAbsenceExcel {
            get {
                return ResourceManager.GetString("InfoAbsenceExcel", resourceCulture);
            }
        }
        
        public static string InfoActivVolume {
            get {
                return ResourceManager.GetString("InfoActivVolume", resourceCulture);
            }
        }
        
        public static string InfoAddPieceDes {
            get {
                return ResourceManager.GetString("InfoAddPieceDes", resourceCulture);
            }
        }
        
        public static string InfoAddPieceRef {
            get {
                return ResourceManager.GetString("InfoAddPieceRef", resourceCulture);
            }
        }
        
        public static string InfoAjoutAmarrages {
            get {
                return ResourceManager.GetString("InfoAjoutAmarrages", resourceCulture);
            }
        }
        
        public static string InfoAmarrage {
            get {
                return ResourceManager.GetString("InfoAmarrage", resourceCulture);
            }
        }
        
        public static string InfoAmarrageHeader {
            get {
                return ResourceManager.GetString("InfoAmarrageHeader", resourceCulture);
            }
        }
        
        public static string InfoCaleIncorrecte {
            get {
                return ResourceManager.GetString("InfoCaleIncorrecte", resourceCulture);
            }
        }
        
        public static string InfoChamps {
            get {
                return ResourceManager.GetString("InfoChamps", resourceCulture);
            }
        }
        
        public static string InfoChoixCentre {
            get {
                return ResourceManager.GetString("InfoChoixCentre", resourceCulture);
            }
        }
        
        public static string InfoChoixOption {
            get {
                return ResourceManager.GetString("InfoChoixOption", resourceCulture);
            }
        }
        
        public static string InfoCleNonValide {
            get {
                return ResourceManager.GetString("InfoCleNonValide", resourceCulture);
            }
        }
        
        public static string InfoClicDroit {
            get {
                return ResourceManager.GetString("InfoClicDroit", resourceCulture);
            }
        }
        
        public static string InfoConnexionELMERO {
            get {
                return ResourceManager.GetString("InfoConnexionELMERO", resourceCulture);
            }
        }
        
        public static string InfoConsole {
            get {
                return ResourceManager.GetString("InfoConsole", resourceCulture);
            }
        }
        
        public static string InfoConsoleMaille {
            get {
                return ResourceManager.GetString("InfoConsoleMaille", resourceCulture);
            }
        }
        
        public static string InfoConsoleMailleHeader {
            get {
                return ResourceManager.GetString("InfoConsoleMailleHeader", resourceCulture);
            }
        }
        
        public static string InfoDiago {
            get {
                return ResourceManager.GetString("InfoDiago", resourceCulture);
            }
        }
        
        public static string InfoDimTec {
            get {
                return ResourceManager.GetString("InfoDimTec", resourceCulture);
            }
        }
        
        public static string InfoEcraserStruct1 {
            get {
                return ResourceManager.GetString("InfoEcraserStruct1", resourceCulture);
            }
        }
        
        public static string InfoEcraserStruct2 {
            get {
                return ResourceManager.GetString("InfoEcraserStruct2", resourceCulture);
            }
        }
        
        public static string InfoEnregistrement {
            get {
                return ResourceManager.GetString("InfoEnregistrement", resourceCulture);
            }
        }
        
        public static string InfoEnvoiGAE {
            get {
                return ResourceManager.GetString("InfoEnvoiGAE", resourceCulture);
            }
        }
        
        public static string InfoFinInstallNav {
            get {
                return ResourceManager.GetString("InfoFinInstallNav", resourceCulture);
            }
        }
        
        public static string InfoGAE {
            get {
                return ResourceManager.GetString("InfoGAE", resourceCulture);
            }
        }
        
        public static string InfoHauteurIncorrecte {
            get {
                return ResourceManager.GetString("InfoHauteurIncorrecte", resourceCulture);
            }
        }
        
        public static string InfoImpressionT2 {
            get {
                return ResourceManager.GetString("InfoImpressionT2", resourceCulture);
            }
        }
        
        public static string InfoInsertMaille {
            get {
                return ResourceManager.GetString("InfoInsertMaille", resourceCulture);
            }
        }
        
        public static string InfoLocked {
            get {
                return ResourceManager.GetString("InfoLocked", resourceCulture);
            }
        }
        
        public static string InfoMaille3m {
            get {
                return ResourceManager.GetString("InfoMaille3m", resourceCulture);
            }
        }
        
        public static string InfoMaille3mHeader {
            get {
                return ResourceManager.GetString("InfoMaille3mHeader", resourceCulture);
            }
        }
        
        public static string InfoMaj {
            get {
                return ResourceManager.GetString("InfoMaj", resourceCulture);
            }
        }
        
        public static string InfoMajNavisWorks {
            get {
                return ResourceManager.GetString("InfoMajNavisWorks", resourceCulture);
            }
        }
        
        public static string InfoMontage {
            get {
                return ResourceManager.GetString("InfoMontage", resourceCulture);
            }
        }
        
        public static string InfoNewColisage {
            get {
                return ResourceManager.GetString("InfoNewColisage", resourceCulture);
            }
        }
        
        public static string InfoOrdreConsole {
            get {
                return ResourceManager.GetString("InfoOrdreConsole", resourceCulture);
            }
        }
        
        public static string InfoOrdreConsoleHeader {
            get {
                return ResourceManager.GetString("InfoOrdreConsoleHeader", resourceCulture);
            }
        }
        
        public static string InfoPlancher1 {
            get {
                return ResourceManager.GetString("InfoPlancher1", resourceCulture);
            }
        }
        
        public static string InfoPlancher2 {
            get {
                return ResourceManager.GetString("InfoPlancher2", resourceCulture);
            }
        }
        
        public static string InfoPlancher3 {
            get {
                return ResourceManager.GetString("InfoPlancher3", resourceCulture);
            }
        }
        
        public static string InfoPlancherHaut {
            get {
                return ResourceManager.GetString("InfoPlancherHaut", resourceCulture);
            }
        }
        
        public static string infoPlancherIncorrect {
            get {
                return ResourceManager.GetString("infoPlancherIncorrect", resourceCulture);
            }
        }
        
        public static string InfopModifierTaille {
            get {
                return ResourceManager.GetString("InfopModifierTaille", resourceCulture);
            }
        }
        
        public static string InfoPoutrelleUtilisateur {
            get {
                return ResourceManager.GetString("InfoPoutrelleUtilisateur", resourceCulture);
            }
        }
        
        public static string InfoPP {
            get {
                return ResourceManager.GetString("InfoPP", resourceCulture);
            }
        }
        
        public static string InfoPPHeader {
            get {
                return ResourceManager.GetString("InfoPPHeader", resourceCulture);
            }
        }
        
        public static string InfoProxy {
            get {
                return ResourceManager.GetString("InfoProxy", resourceCulture);
            }
        }
        
        public static string InfoRef {
            get {
                return ResourceManager.GetString("InfoRef", resourceCulture);
            }
        }
        
        public static string InfoResponsabilite {
            get {
                return ResourceManager.GetString("InfoResponsabilite", resourceCulture);
            }
        }
        
        public static string InfoRestart {
            get {
                return ResourceManager.GetString("InfoRestart", resourceCulture);
            }
        }
        
        public static string InfoSelectStruct {
            get {
                return ResourceManager.GetString("InfoSelectStruct", resourceCulture);
            }
        }
        
        public static string InfoStabilisateur {
            get {
                return ResourceManager.GetString("InfoStabilisateur", resourceCulture);
            }
        }
        
        public static string InfoStabInt {
            get {
                return ResourceManager.GetString("InfoStabInt", resourceCulture);
            }
        }
        
        public static string InfoStabTec {
            get {
                return ResourceManager.GetString("InfoStabTec", resourceCulture);
            }
        }
        
        public static string InfoSupprMaille {
            get {
                return ResourceManager.GetString("InfoSupprMaille", resourceCulture);
            }
        }
        
        public static string InfoTypeGC {
            get {
                return ResourceManager.GetString("InfoTypeGC", resourceCulture);
            }
        }
        
        public static string InfoTypeGCHeader {
            get {
                return ResourceManager.GetString("InfoTypeGCHeader", resourceCulture);
            }
        }
        
        public static string InfoVerinDecintrement {
            get {
                return ResourceManager.GetString("InfoVerinDecintrement", resourceCulture);
            }
        }
        
        public static string InfoVolumeClick {
            get {
                return ResourceManager.GetString("InfoVolumeClick", resourceCulture);
            }
        }
        
        public static string InfoVolumeClickAcces {
            get {
                return ResourceManager.GetString("InfoVolumeClickAcces", resourceCulture);
            }
        }
        
        public static string InfoVolumeDeg {
            get {
                return ResourceManager.GetString("InfoVolumeDeg", resourceCulture);
            }
        }
        
        public static string InfoVolumeGeneStruct {
            get {
                return ResourceManager.GetString("InfoVolumeGeneStruct", resourceCulture);
            }
        }
        
        public static string InfoVolumeInf {
            get {
                return ResourceManager.GetString("InfoVolumeInf", resourceCulture);
            }
        }
        
        public static string InfoVolumeLargeur {
            get {
                return ResourceManager.GetString("InfoVolumeLargeur", resourceCulture);
            }
        }
        
        public static string InfoVolumeLevage {
            get {
                return ResourceManager.GetString("InfoVolumeLevage", resourceCulture);
            }
        }
        
        public static string InfoVolumeLongueur {
            get {
                return ResourceManager.GetString("InfoVolumeLongueur", resourceCulture);
            }
        }
        
        public static string InfoVolumeMailleDef {
            get {
                return ResourceManager.GetString("InfoVolumeMailleDef", resourceCulture);
            }
        }
        
        public static string InfoVolumeSup {
            get {
                return ResourceManager.GetString("InfoVolumeSup", resourceCulture);
            }
        }
        
        public static string install_revit {
            get {
                return ResourceManager.GetString("install_revit", resourceCulture);
            }
        }
        
        public static string install_sketchup {
            get {
                return ResourceManager.GetString("install_sketchup", resourceCulture);
            }
        }
        
        public static string Int {
            get {
                return ResourceManager.GetString("Int", resourceCulture);
            }
        }
        
        public static string int_ext {
            get {
                return ResourceManager.GetString("int_ext", resourceCulture);
            }
        }
        
        public static string Interieur {
            get {
                return ResourceManager.GetString("Interieur", resourceCulture);
            }
        }
        
        public static string Inverse {
            get {
                return ResourceManager.GetString("Inverse", resourceCulture);
            }
        }
        public static string JonctionPoteau {
            get {
                return ResourceManager.GetString("JonctionPoteau", resourceCulture);
            }
        }
        
        public static string Largeur {
            get {
                return ResourceManager.GetString("Largeur", resourceCulture);
            }
        }
        
        public static string LargeurMaille {
            get {
                return ResourceManager.GetString("LargeurMaille", resourceCulture);
            }
        }
        
        public static string LbErrOrigine {
            get {
                return ResourceManager.GetString("LbErrOrigine", resourceCulture);
            }
        }
        
        public static string LbErrSysteme {
            get {
                return ResourceManager.GetString("LbErrSysteme", resourceCulture);
            }
        }
        
        public static string LePlan {
            get {
                return ResourceManager.GetString("LePlan", resourceCulture);
            }
        }
        
        public static string liaison {
            get {
                return ResourceManager.GetString("liaison", resourceCulture);
            }
        }
        
        public static string LicenceExpire {
            get {
                return ResourceManager.GetString("LicenceExpire", resourceCulture);
            }
        }
        
        public static string LimiteAdmissible {
            get {
                return ResourceManager.GetString("LimiteAdmissible", resourceCulture);
            }
        }
        
        public static string Location {
            get {
                return ResourceManager.GetString("Location", resourceCulture);
            }
        }
        
        public static string LocationAbregee {
            get {
                return ResourceManager.GetString("LocationAbregee", resourceCulture);
            }
        }
        
        public static string LocMaj {
            get {
                return ResourceManager.GetString("LocMaj", resourceCulture);
            }
        }
        
        public static string LongLarg {
            get {
                return ResourceManager.GetString("LongLarg", resourceCulture);
            }
        }
        
        public static string Longueur {
            get {
                return ResourceManager.GetString("Longueur", resourceCulture);
            }
        }
        
        public static string longueurFM_incorrect {
            get {
                return ResourceManager.GetString("longueurFM_incorrect", resourceCulture);
            }
        }
        
        public static string LongueurM {
            get {
                return ResourceManager.GetString("LongueurM", resourceCulture);
            }
        }
        
        public static string LongueurPoutrelles {
            get {
                return ResourceManager.GetString("LongueurPoutrelles", resourceCulture);
            }
        }
        
        public static string LongueurStruct {
            get {
                return ResourceManager.GetString("LongueurStruct", resourceCulture);
            }
        }
        
        public static string Madrier {
            get {
                return ResourceManager.GetString("Madrier", resourceCulture);
            }
        }
        
        public static string Maille {
            get {
                return ResourceManager.GetString("Maille", resourceCulture);
            }
        }
        
        public static string MailleAbrege {
            get {
                return ResourceManager.GetString("MailleAbrege", resourceCulture);
            }
        }
        
        public static string MailleDef {
            get {
                return ResourceManager.GetString("MailleDef", resourceCulture);
            }
        }
        
        public static string MailleEcart {
            get {
                return ResourceManager.GetString("MailleEcart", resourceCulture);
            }
        }
        
        public static string MailleNext {
            get {
                return ResourceManager.GetString("MailleNext", resourceCulture);
            }
        }
        
        public static string MaillePrev {
            get {
                return ResourceManager.GetString("MaillePrev", resourceCulture);
            }
        }
        
        public static string Mailles {
            get {
                return ResourceManager.GetString("Mailles", resourceCulture);
            }
        }
        
        public static string Maj {
            get {
                return ResourceManager.GetString("Maj", resourceCulture);
            }
        }
        
        public static string MajRatio {
            get {
                return ResourceManager.GetString("MajRatio", resourceCulture);
            }
        }
        
        public static string MajTarif {
            get {
                return ResourceManager.GetString("MajTarif", resourceCulture);
            }
        }
        
        public static string Materiel {
            get {
                return ResourceManager.GetString("Materiel", resourceCulture);
            }
        }
        
        public static string Max {
            get {
                return ResourceManager.GetString("Max", resourceCulture);
            }
        }
        
        public static string MaxDeformation {
            get {
                return ResourceManager.GetString("MaxDeformation", resourceCulture);
            }
        }
        
        public static string MaxMoment {
            get {
                return ResourceManager.GetString("MaxMoment", resourceCulture);
            }
        }
        
        public static string MaxReaction {
            get {
                return ResourceManager.GetString("MaxReaction", resourceCulture);
            }
        }
        
        public static string MaxTranchant {
            get {
                return ResourceManager.GetString("MaxTranchant", resourceCulture);
            }
        }
        
        public static string mds {
            get {
                return ResourceManager.GetString("mds", resourceCulture);
            }
        }
        
        public static string MessageEcraserFichier {
            get {
                return ResourceManager.GetString("MessageEcraserFichier", resourceCulture);
            }
        }
        
        public static string MessageExportReussi {
            get {
                return ResourceManager.GetString("MessageExportReussi", resourceCulture);
            }
        }
        
        public static string MessageImportReussi {
            get {
                return ResourceManager.GetString("MessageImportReussi", resourceCulture);
            }
        }
        
        public static string Min {
            get {
                return ResourceManager.GetString("Min", resourceCulture);
            }
        }
        
        public static string ModeAvance {
            get {
                return ResourceManager.GetString("ModeAvance", resourceCulture);
            }
        }
        
        public static string ModifConsole {
            get {
                return ResourceManager.GetString("ModifConsole", resourceCulture);
            }
        }
        
        public static string ModifConsoleHeader {
            get {
                return ResourceManager.GetString("ModifConsoleHeader", resourceCulture);
            }
        }
        
        public static string MoiseCharge {
            get {
                return ResourceManager.GetString("MoiseCharge", resourceCulture);
            }
        }
        
        public static string MoiseDiago {
            get {
                return ResourceManager.GetString("MoiseDiago", resourceCulture);
            }
        }
        
        public static string MoiseTubeCollier {
            get {
                return ResourceManager.GetString("MoiseTubeCollier", resourceCulture);
            }
        }
        
        public static string Moment {
            get {
                return ResourceManager.GetString("Moment", resourceCulture);
            }
        }
        
        public static string Montants {
            get {
                return ResourceManager.GetString("Montants", resourceCulture);
            }
        }
        
        public static string msg_longueurFM_incorrecte {
            get {
                return ResourceManager.GetString("msg_longueurFM_incorrecte", resourceCulture);
            }
        }
        
        public static string AlsazoClic_Acces {
            get {
                return ResourceManager.GetString("AlsazoClic_Acces", resourceCulture);
            }
        }
        
        public static string AlsazoClic_Aucun {
            get {
                return ResourceManager.GetString("AlsazoClic_Aucun", resourceCulture);
            }
        }
        
        public static string AlsazoClic_Console {
            get {
                return ResourceManager.GetString("AlsazoClic_Console", resourceCulture);
            }
        }
        
        public static string AlsazoClic_Diag {
            get {
                return ResourceManager.GetString("AlsazoClic_Diag", resourceCulture);
            }
        }
        
        public static string AlsazoClic_franchissement {
            get {
                return ResourceManager.GetString("AlsazoClic_franchissement", resourceCulture);
            }
        }
        
        public static string AlsazoClic_PassagePieton {
            get {
                return ResourceManager.GetString("AlsazoClic_PassagePieton", resourceCulture);
            }
        }
        
        public static string AlsazoClic_Stab {
            get {
                return ResourceManager.GetString("AlsazoClic_Stab", resourceCulture);
            }
        }
        
        public static string AlsazoDC_CoefNiv {
            get {
                return ResourceManager.GetString("AlsazoDC_CoefNiv", resourceCulture);
            }
        }
        
        public static string AlsazoDC_CoefProb {
            get {
                return ResourceManager.GetString("AlsazoDC_CoefProb", resourceCulture);
            }
        }
        
        public static string AlsazoDC_vitesseVent {
            get {
                return ResourceManager.GetString("AlsazoDC_vitesseVent", resourceCulture);
            }
        }
        
        public static string AlsazoMB_FranchExtremite {
            get {
                return ResourceManager.GetString("AlsazoMB_FranchExtremite", resourceCulture);
            }
        }
        
        public static string AlsazoMB_FranchImpossible {
            get {
                return ResourceManager.GetString("AlsazoMB_FranchImpossible", resourceCulture);
            }
        }
        
        public static string AlsazoMB_LongueurPoutre {
            get {
                return ResourceManager.GetString("AlsazoMB_LongueurPoutre", resourceCulture);
            }
        }
        
        public static string AlsazoMB_NiveauVideDroite {
            get {
                return ResourceManager.GetString("AlsazoMB_NiveauVideDroite", resourceCulture);
            }
        }
        
        public static string AlsazoMB_NiveauVideGauche {
            get {
                return ResourceManager.GetString("AlsazoMB_NiveauVideGauche", resourceCulture);
            }
        }
        
        public static string AlsazoMB_supImpossibleDegagement {
            get {
                return ResourceManager.GetString("AlsazoMB_supImpossibleDegagement", resourceCulture);
            }
        }
        
        public static string AlsazoMB_SupprAcces {
            get {
                return ResourceManager.GetString("AlsazoMB_SupprAcces", resourceCulture);
            }
        }
        
        public static string Nb {
            get {
                return ResourceManager.GetString("Nb", resourceCulture);
            }
        }
        
        public static string NbNiveau {
            get {
                return ResourceManager.GetString("NbNiveau", resourceCulture);
            }
        }
        
        public static string NbNiveau1 {
            get {
                return ResourceManager.GetString("NbNiveau1", resourceCulture);
            }
        }
        
        public static string NbPieds {
            get {
                return ResourceManager.GetString("NbPieds", resourceCulture);
            }
        }
        
        public static string Nom {
            get {
                return ResourceManager.GetString("Nom", resourceCulture);
            }
        }
        
        public static string Non {
            get {
                return ResourceManager.GetString("Non", resourceCulture);
            }
        }
        
        public static string NonRecouvert {
            get {
                return ResourceManager.GetString("NonRecouvert", resourceCulture);
            }
        }
        
        public static string NotaMulti {
            get {
                return ResourceManager.GetString("NotaMulti", resourceCulture);
            }
        }
        
        public static string NotaTE {
            get {
                return ResourceManager.GetString("NotaTE", resourceCulture);
            }
        }
        
        public static string NoteCalcul {
            get {
                return ResourceManager.GetString("NoteCalcul", resourceCulture);
            }
        }
        
        public static string NoticeTechnique {
            get {
                return ResourceManager.GetString("NoticeTechnique", resourceCulture);
            }
        }
        
        public static string NumAffaire {
            get {
                return ResourceManager.GetString("NumAffaire", resourceCulture);
            }
        }
        
        public static string NumeroAffaireIncorrect {
            get {
                return ResourceManager.GetString("NumeroAffaireIncorrect", resourceCulture);
            }
        }
        
        public static string NumeroAffaireTropCourt {
            get {
                return ResourceManager.GetString("NumeroAffaireTropCourt", resourceCulture);
            }
        }
        
        public static string NumeroBpIncorrect {
            get {
                return ResourceManager.GetString("NumeroBpIncorrect", resourceCulture);
            }
        }
        
        public static string NumeroBpInvalide {
            get {
                return ResourceManager.GetString("NumeroBpInvalide", resourceCulture);
            }
        }
        
        public static string NumPlan {
            get {
                return ResourceManager.GetString("NumPlan", resourceCulture);
            }
        }
        
        public static string Observations {
            get {
                return ResourceManager.GetString("Observations", resourceCulture);
            }
        }
        
        public static string OpenSoft {
            get {
                return ResourceManager.GetString("OpenSoft", resourceCulture);
            }
        }
        
        public static string Operation {
            get {
                return ResourceManager.GetString("Operation", resourceCulture);
            }
        }
        
        public static string OptionPP1 {
            get {
                return ResourceManager.GetString("OptionPP1", resourceCulture);
            }
        }
        
        public static string OptionPP2 {
            get {
                return ResourceManager.GetString("OptionPP2", resourceCulture);
            }
        }
        
        public static string OrographieTerrain {
            get {
                return ResourceManager.GetString("OrographieTerrain", resourceCulture);
            }
        }
        
        public static string Oui {
            get {
                return ResourceManager.GetString("Oui", resourceCulture);
            }
        }
        
        public static string ouvert30 {
            get {
                return ResourceManager.GetString("ouvert30", resourceCulture);
            }
        }
        
        public static string ouvert50 {
            get {
                return ResourceManager.GetString("ouvert50", resourceCulture);
            }
        }
        
        public static string Ouverture_ferme {
            get {
                return ResourceManager.GetString("Ouverture_ferme", resourceCulture);
            }
        }
        
        public static string OuvertureImpossibleAdjacente {
            get {
                return ResourceManager.GetString("OuvertureImpossibleAdjacente", resourceCulture);
            }
        }
        
        public static string OuvertureListe {
            get {
                return ResourceManager.GetString("OuvertureListe", resourceCulture);
            }
        }
        
        public static string Ouvrage {
            get {
                return ResourceManager.GetString("Ouvrage", resourceCulture);
            }
        }
        
        public static string Ouvrir {
            get {
                return ResourceManager.GetString("Ouvrir", resourceCulture);
            }
        }
        
        public static string palee {
            get {
                return ResourceManager.GetString("palee", resourceCulture);
            }
        }
        
        public static string Partout {
            get {
                return ResourceManager.GetString("Partout", resourceCulture);
            }
        }
        
        public static string PasDePSF {
            get {
                return ResourceManager.GetString("PasDePSF", resourceCulture);
            }
        }
        
        public static string PATH_info_diago {
            get {
                return ResourceManager.GetString("PATH_info_diago", resourceCulture);
            }
        }
        
        public static string PATH_info_hauteur_CLA {
            get {
                return ResourceManager.GetString("PATH_info_hauteur_CLA", resourceCulture);
            }
        }
        
        public static string PATH_NdC_CEP {
            get {
                return ResourceManager.GetString("PATH_NdC_CEP", resourceCulture);
            }
        }
        
        public static string PATH_NdC_CEP2 {
            get {
                return ResourceManager.GetString("PATH_NdC_CEP2", resourceCulture);
            }
        }
        
        public static string PATH_NdC_CLA {
            get {
                return ResourceManager.GetString("PATH_NdC_CLA", resourceCulture);
            }
        }
        
        public static string PATH_NdC_Alsazo {
            get {
                return ResourceManager.GetString("PATH_NdC_Alsazo", resourceCulture);
            }
        }
        
        public static string PATH_NdC_PRE {
            get {
                return ResourceManager.GetString("PATH_NdC_PRE", resourceCulture);
            }
        }
        
        public static string Pied1 {
            get {
                return ResourceManager.GetString("Pied1", resourceCulture);
            }
        }
        
        public static string Pied2 {
            get {
                return ResourceManager.GetString("Pied2", resourceCulture);
            }
        }
        
        public static string PiedsTE {
            get {
                return ResourceManager.GetString("PiedsTE", resourceCulture);
            }
        }
        
        public static string PiquageMoise {
            get {
                return ResourceManager.GetString("PiquageMoise", resourceCulture);
            }
        }
        
        public static string Plan {
            get {
                return ResourceManager.GetString("Plan", resourceCulture);
            }
        }
        
        public static string plan2d3d {
            get {
                return ResourceManager.GetString("plan2d3d", resourceCulture);
            }
        }
        
        public static string plan3DRealiste {
            get {
                return ResourceManager.GetString("plan3DRealiste", resourceCulture);
            }
        }
        
        public static string planBIM {
            get {
                return ResourceManager.GetString("planBIM", resourceCulture);
            }
        }
        
        public static string PlanC {
            get {
                return ResourceManager.GetString("PlanC", resourceCulture);
            }
        }
        
        public static string plancher {
            get {
                return ResourceManager.GetString("plancher", resourceCulture);
            }
        }
        
        public static string PlancherClassique {
            get {
                return ResourceManager.GetString("PlancherClassique", resourceCulture);
            }
        }
        
        public static string PlancherH {
            get {
                return ResourceManager.GetString("PlancherH", resourceCulture);
            }
        }
        
        public static string PlancherRenforce {
            get {
                return ResourceManager.GetString("PlancherRenforce", resourceCulture);
            }
        }
        
        public static string PlancherTN {
            get {
                return ResourceManager.GetString("PlancherTN", resourceCulture);
            }
        }
        
        public static string PlancherTrappeAlu {
            get {
                return ResourceManager.GetString("PlancherTrappeAlu", resourceCulture);
            }
        }
        
        public static string planSketchup {
            get {
                return ResourceManager.GetString("planSketchup", resourceCulture);
            }
        }
        
        public static string Poids {
            get {
                return ResourceManager.GetString("Poids", resourceCulture);
            }
        }
        
        public static string PoidsMateriel {
            get {
                return ResourceManager.GetString("PoidsMateriel", resourceCulture);
            }
        }
        
        public static string PoidsPanneau {
            get {
                return ResourceManager.GetString("PoidsPanneau", resourceCulture);
            }
        }
        
        public static string PoidsPoutrelle {
            get {
                return ResourceManager.GetString("PoidsPoutrelle", resourceCulture);
            }
        }
        
        public static string PoidsTE {
            get {
                return ResourceManager.GetString("PoidsTE", resourceCulture);
            }
        }
        
        public static string PoidsTotal {
            get {
                return ResourceManager.GetString("PoidsTotal", resourceCulture);
            }
        }
        
        public static string Positionnement {
            get {
                return ResourceManager.GetString("Positionnement", resourceCulture);
            }
        }
        
        public static string PoteauCharge {
            get {
                return ResourceManager.GetString("PoteauCharge", resourceCulture);
            }
        }
        
        public static string Potelet {
            get {
                return ResourceManager.GetString("Potelet", resourceCulture);
            }
        }
        
        public static string Poutre {
            get {
                return ResourceManager.GetString("Poutre", resourceCulture);
            }
        }
        
        public static string PoutrelleNdc {
            get {
                return ResourceManager.GetString("PoutrelleNdc", resourceCulture);
            }
        }
        
        public static string PoutrellePrimaire {
            get {
                return ResourceManager.GetString("PoutrellePrimaire", resourceCulture);
            }
        }
        
        public static string PoutrelleSecondaire {
            get {
                return ResourceManager.GetString("PoutrelleSecondaire", resourceCulture);
            }
        }
        
        public static string PoutrelleSousFilante {
            get {
                return ResourceManager.GetString("PoutrelleSousFilante", resourceCulture);
            }
        }
        
        public static string PoutreNdc {
            get {
                return ResourceManager.GetString("PoutreNdc", resourceCulture);
            }
        }
        
        public static string Ppieton {
            get {
                return ResourceManager.GetString("Ppieton", resourceCulture);
            }
        }
        
        public static string PPietonConf {
            get {
                return ResourceManager.GetString("PPietonConf", resourceCulture);
            }
        }
        
        public static string PressionDyn {
            get {
                return ResourceManager.GetString("PressionDyn", resourceCulture);
            }
        }
        
        public static string PrixRemise {
            get {
                return ResourceManager.GetString("PrixRemise", resourceCulture);
            }
        }
        
        public static string PrixTonne {
            get {
                return ResourceManager.GetString("PrixTonne", resourceCulture);
            }
        }
        
        public static string PrixTotalTonne {
            get {
                return ResourceManager.GetString("PrixTotalTonne", resourceCulture);
            }
        }
        
        public static string ProtectCouvreur {
            get {
                return ResourceManager.GetString("ProtectCouvreur", resourceCulture);
            }
        }
        
        public static string Proxy {
            get {
                return ResourceManager.GetString("Proxy", resourceCulture);
            }
        }
        
        public static string PS {
            get {
                return ResourceManager.GetString("PS", resourceCulture);
            }
        }
        
        public static string Pylone {
            get {
                return ResourceManager.GetString("Pylone", resourceCulture);
            }
        }
        
        public static string Quantite {
            get {
                return ResourceManager.GetString("Quantite", resourceCulture);
            }
        }
        
        public static string Quitter {
            get {
                return ResourceManager.GetString("Quitter", resourceCulture);
            }
        }
        
        public static string Raccord1 {
            get {
                return ResourceManager.GetString("Raccord1", resourceCulture);
            }
        }
        
        public static string Raccord2 {
            get {
                return ResourceManager.GetString("Raccord2", resourceCulture);
            }
        }
        
        public static string RatioBas {
            get {
                return ResourceManager.GetString("RatioBas", resourceCulture);
            }
        }
        
        public static string RatioTonne {
            get {
                return ResourceManager.GetString("RatioTonne", resourceCulture);
            }
        }
        
        public static string Reaction {
            get {
                return ResourceManager.GetString("Reaction", resourceCulture);
            }
        }
        
        public static string ReactionAppui {
            get {
                return ResourceManager.GetString("ReactionAppui", resourceCulture);
            }
        }
        
        public static string RedPsDroite {
            get {
                return ResourceManager.GetString("RedPsDroite", resourceCulture);
            }
        }
        
        public static string RedPsGauche {
            get {
                return ResourceManager.GetString("RedPsGauche", resourceCulture);
            }
        }
        
        public static string Reference {
            get {
                return ResourceManager.GetString("Reference", resourceCulture);
            }
        }
        
        public static string ReferenceDimensionExistante {
            get {
                return ResourceManager.GetString("ReferenceDimensionExistante", resourceCulture);
            }
        }
        
        public static string RegionVent {
            get {
                return ResourceManager.GetString("RegionVent", resourceCulture);
            }
        }
        
        public static string Remise {
            get {
                return ResourceManager.GetString("Remise", resourceCulture);
            }
        }
        
        public static string Resultat {
            get {
                return ResourceManager.GetString("Resultat", resourceCulture);
            }
        }
        
        public static string Roulant {
            get {
                return ResourceManager.GetString("Roulant", resourceCulture);
            }
        }
        
        public static string Schema {
            get {
                return ResourceManager.GetString("Schema", resourceCulture);
            }
        }
        
        public static string SelectionDimension {
            get {
                return ResourceManager.GetString("SelectionDimension", resourceCulture);
            }
        }
        
        public static string SemelleDeBase {
            get {
                return ResourceManager.GetString("SemelleDeBase", resourceCulture);
            }
        }
        
        public static string SensDiag {
            get {
                return ResourceManager.GetString("SensDiag", resourceCulture);
            }
        }
        
        public static string SensPorteePredalle {
            get {
                return ResourceManager.GetString("SensPorteePredalle", resourceCulture);
            }
        }
        
        public static string SF_AjoutImpossible {
            get {
                return ResourceManager.GetString("SF_AjoutImpossible", resourceCulture);
            }
        }
        
        public static string SF_AvertissementAPropos {
            get {
                return ResourceManager.GetString("SF_AvertissementAPropos", resourceCulture);
            }
        }
        
        public static string SF_ConclusionNdC_KO {
            get {
                return ResourceManager.GetString("SF_ConclusionNdC_KO", resourceCulture);
            }
        }
        
        public static string SF_ContactEr {
            get {
                return ResourceManager.GetString("SF_ContactEr", resourceCulture);
            }
        }
        
        public static string SF_hauteur_incorrect {
            get {
                return ResourceManager.GetString("SF_hauteur_incorrect", resourceCulture);
            }
        }
        
        public static string SF_HauteurLimite {
            get {
                return ResourceManager.GetString("SF_HauteurLimite", resourceCulture);
            }
        }
        
        public static string SF_InfoLicence {
            get {
                return ResourceManager.GetString("SF_InfoLicence", resourceCulture);
            }
        }
        
        public static string SF_ResteNbJours {
            get {
                return ResourceManager.GetString("SF_ResteNbJours", resourceCulture);
            }
        }
        
        public static string SF_SupprimerContigues {
            get {
                return ResourceManager.GetString("SF_SupprimerContigues", resourceCulture);
            }
        }
        
        public static string SF_VerifP {
            get {
                return ResourceManager.GetString("SF_VerifP", resourceCulture);
            }
        }
        
        public static string Socle {
            get {
                return ResourceManager.GetString("Socle", resourceCulture);
            }
        }
        
        public static string Socle1 {
            get {
                return ResourceManager.GetString("Socle1", resourceCulture);
            }
        }
        
        public static string Socle2 {
            get {
                return ResourceManager.GetString("Socle2", resourceCulture);
            }
        }
        
        public static string Socle3 {
            get {
                return ResourceManager.GetString("Socle3", resourceCulture);
            }
        }
        
        public static string Socle4 {
            get {
                return ResourceManager.GetString("Socle4", resourceCulture);
            }
        }
        
        public static string Socle5 {
            get {
                return ResourceManager.GetString("Socle5", resourceCulture);
            }
        }
        
        public static string Socle6 {
            get {
                return ResourceManager.GetString("Socle6", resourceCulture);
            }
        }
        
        public static string Socle7 {
            get {
                return ResourceManager.GetString("Socle7", resourceCulture);
            }
        }
        
        public static string Socle8 {
            get {
                return ResourceManager.GetString("Socle8", resourceCulture);
            }
        }
        
        public static string SoldeAffaire {
            get {
                return ResourceManager.GetString("SoldeAffaire", resourceCulture);
            }
        }
        
        public static string SollicitationCalculMax {
            get {
                return ResourceManager.GetString("SollicitationCalculMax", resourceCulture);
            }
        }
        
        public static string SortieSRImpossible {
            get {
                return ResourceManager.GetString("SortieSRImpossible", resourceCulture);
            }
        }
        
        public static string SortieVerinDecintrement {
            get {
                return ResourceManager.GetString("SortieVerinDecintrement", resourceCulture);
            }
        }
        
        public static string Stab1SeulNiv {
            get {
                return ResourceManager.GetString("Stab1SeulNiv", resourceCulture);
            }
        }
        
        public static string StabConf {
            get {
                return ResourceManager.GetString("StabConf", resourceCulture);
            }
        }
        
        public static string Stabilisateur {
            get {
                return ResourceManager.GetString("Stabilisateur", resourceCulture);
            }
        }
        
        public static string Structure {
            get {
                return ResourceManager.GetString("Structure", resourceCulture);
            }
        }
        
        public static string structVerouille {
            get {
                return ResourceManager.GetString("structVerouille", resourceCulture);
            }
        }
        
        public static string Suppression {
            get {
                return ResourceManager.GetString("Suppression", resourceCulture);
            }
        }
        
        public static string Supprimer {
            get {
                return ResourceManager.GetString("Supprimer", resourceCulture);
            }
        }
        
        public static string SupprimerDimension {
            get {
                return ResourceManager.GetString("SupprimerDimension", resourceCulture);
            }
        }
        
        public static string SupprimerListe {
            get {
                return ResourceManager.GetString("SupprimerListe", resourceCulture);
            }
        }
        
        public static string SupprimerPiece {
            get {
                return ResourceManager.GetString("SupprimerPiece", resourceCulture);
            }
        }
        
        public static string SupprimerSoldeAffaire {
            get {
                return ResourceManager.GetString("SupprimerSoldeAffaire", resourceCulture);
            }
        }
        
        public static string SupprimerStructureVide {
            get {
                return ResourceManager.GetString("SupprimerStructureVide", resourceCulture);
            }
        }
        
        public static string Surface {
            get {
                return ResourceManager.GetString("Surface", resourceCulture);
            }
        }
        
        public static string SurfaceInfluence {
            get {
                return ResourceManager.GetString("SurfaceInfluence", resourceCulture);
            }
        }
        
        public static string SurfacePanneau {
            get {
                return ResourceManager.GetString("SurfacePanneau", resourceCulture);
            }
        }
        
        public static string tailleDimensionExistante {
            get {
                return ResourceManager.GetString("tailleDimensionExistante", resourceCulture);
            }
        }
        
        public static string TarifLoc {
            get {
                return ResourceManager.GetString("TarifLoc", resourceCulture);
            }
        }
        
        public static string TarifVente {
            get {
                return ResourceManager.GetString("TarifVente", resourceCulture);
            }
        }
        
        public static string TauxTravailMax {
            get {
                return ResourceManager.GetString("TauxTravailMax", resourceCulture);
            }
        }
        
        public static string TBACACIER {
            get {
                return ResourceManager.GetString("TBACACIER", resourceCulture);
            }
        }
        
        public static string textBoxNomVide {
            get {
                return ResourceManager.GetString("textBoxNomVide", resourceCulture);
            }
        }
        
        public static string textBoxReferenceVide {
            get {
                return ResourceManager.GetString("textBoxReferenceVide", resourceCulture);
            }
        }
        
        public static string titreAffaireIntrouvable {
            get {
                return ResourceManager.GetString("titreAffaireIntrouvable", resourceCulture);
            }
        }
        
        public static string TOGALVA {
            get {
                return ResourceManager.GetString("TOGALVA", resourceCulture);
            }
        }
        
        public static string Total {
            get {
                return ResourceManager.GetString("Total", resourceCulture);
            }
        }
        
        public static string TourA {
            get {
                return ResourceManager.GetString("TourA", resourceCulture);
            }
        }
        
        public static string Tourechaf {
            get {
                return ResourceManager.GetString("Tourechaf", resourceCulture);
            }
        }
        
        public static string touteHauteur {
            get {
                return ResourceManager.GetString("touteHauteur", resourceCulture);
            }
        }
        
        public static string Toutes {
            get {
                return ResourceManager.GetString("Toutes", resourceCulture);
            }
        }
        
        public static string Tranchant {
            get {
                return ResourceManager.GetString("Tranchant", resourceCulture);
            }
        }
        
        public static string TransfertNOEMIGAE {
            get {
                return ResourceManager.GetString("TransfertNOEMIGAE", resourceCulture);
            }
        }
        
        public static string Transport {
            get {
                return ResourceManager.GetString("Transport", resourceCulture);
            }
        }
        
        public static string Trappe {
            get {
                return ResourceManager.GetString("Trappe", resourceCulture);
            }
        }
        
        public static string tt_ACCES_CHANTIER_4P {
            get {
                return ResourceManager.GetString("tt_ACCES_CHANTIER_4P", resourceCulture);
            }
        }
        
        public static string tt_Belrirel {
            get {
                return ResourceManager.GetString("tt_Belrirel", resourceCulture);
            }
        }
        
        public static string tt_CalculCep {
            get {
                return ResourceManager.GetString("tt_CalculCep", resourceCulture);
            }
        }
        
        public static string tt_CalculCla {
            get {
                return ResourceManager.GetString("tt_CalculCla", resourceCulture);
            }
        }
        
        public static string tt_CalculPre {
            get {
                return ResourceManager.GetString("tt_CalculPre", resourceCulture);
            }
        }
        
        public static string tt_CIRCULAIRE {
            get {
                return ResourceManager.GetString("tt_CIRCULAIRE", resourceCulture);
            }
        }
        
        public static string tt_Colisage {
            get {
                return ResourceManager.GetString("tt_Colisage", resourceCulture);
            }
        }
        
        public static string tt_DessinLibre {
            get {
                return ResourceManager.GetString("tt_DessinLibre", resourceCulture);
            }
        }
        
        public static string tt_TalsavikHexa {
            get {
                return ResourceManager.GetString("tt_TalsavikHexa", resourceCulture);
            }
        }
        
        public static string tt_TalsavikMds {
            get {
                return ResourceManager.GetString("tt_TalsavikMds", resourceCulture);
            }
        }
        
        public static string tt_TalsavikMini {
            get {
                return ResourceManager.GetString("tt_TalsavikMini", resourceCulture);
            }
        }
        
        public static string tt_Escalier {
            get {
                return ResourceManager.GetString("tt_Escalier", resourceCulture);
            }
        }
        
        public static string tt_ESCALIER_CHANTIER_10P {
            get {
                return ResourceManager.GetString("tt_ESCALIER_CHANTIER_10P", resourceCulture);
            }
        }
        
        public static string tt_FACADIER {
            get {
                return ResourceManager.GetString("tt_FACADIER", resourceCulture);
            }
        }
        
        public static string tt_HELICRAB {
            get {
                return ResourceManager.GetString("tt_HELICRAB", resourceCulture);
            }
        }
        
        public static string tt_ALSAZO {
            get {
                return ResourceManager.GetString("tt_ALSAZO", resourceCulture);
            }
        }
        
        public static string tt_OPERATION {
            get {
                return ResourceManager.GetString("tt_OPERATION", resourceCulture);
            }
        }
        
        public static string tt_Pylone {
            get {
                return ResourceManager.GetString("tt_Pylone", resourceCulture);
            }
        }
        
        public static string tt_TOURECHAF {
            get {
                return ResourceManager.GetString("tt_TOURECHAF", resourceCulture);
            }
        }
        
        public static string tt_TOURECHAF_CEP {
            get {
                return ResourceManager.GetString("tt_TOURECHAF_CEP", resourceCulture);
            }
        }
        
        public static string tt_Tuto {
            get {
                return ResourceManager.GetString("tt_Tuto", resourceCulture);
            }
        }
        
        public static string tt_VOLUME {
            get {
                return ResourceManager.GetString("tt_VOLUME", resourceCulture);
            }
        }
        
        public static string Tuto {
            get {
                return ResourceManager.GetString("Tuto", resourceCulture);
            }
        }
        
        public static string typeAccords {
            get {
                return ResourceManager.GetString("typeAccords", resourceCulture);
            }
        }
        
        public static string typeAmarrage {
            get {
                return ResourceManager.GetString("typeAmarrage", resourceCulture);
            }
        }
        
        public static string typeConsole {
            get {
                return ResourceManager.GetString("typeConsole", resourceCulture);
            }
        }
        
        public static string TypeCP {
            get {
                return ResourceManager.GetString("TypeCP", resourceCulture);
            }
        }
        
        public static string typeEchafBacheA {
            get {
                return ResourceManager.GetString("typeEchafBacheA", resourceCulture);
            }
        }
        
        public static string typeEchafNonBacheB {
            get {
                return ResourceManager.GetString("typeEchafNonBacheB", resourceCulture);
            }
        }
        
        public static string TypeGC {
            get {
                return ResourceManager.GetString("TypeGC", resourceCulture);
            }
        }
        
        public static string TypeMat {
            get {
                return ResourceManager.GetString("TypeMat", resourceCulture);
            }
        }
        
        public static string TypePlan {
            get {
                return ResourceManager.GetString("TypePlan", resourceCulture);
            }
        }
        
        public static string TypePylone {
            get {
                return ResourceManager.GetString("TypePylone", resourceCulture);
            }
        }
        
        public static string UneMaille {
            get {
                return ResourceManager.GetString("UneMaille", resourceCulture);
            }
        }
        
        public static string Unique {
            get {
                return ResourceManager.GetString("Unique", resourceCulture);
            }
        }
        
        public static string URL_DocTalsavik {
            get {
                return ResourceManager.GetString("URL_DocTalsavik", resourceCulture);
            }
        }
        
        public static string Valider {
            get {
                return ResourceManager.GetString("Valider", resourceCulture);
            }
        }
        
        public static string ValiderChoixChangementLongueurAlsazo {
            get {
                return ResourceManager.GetString("ValiderChoixChangementLongueurAlsazo", resourceCulture);
            }
        }
        
        public static string Vente {
            get {
                return ResourceManager.GetString("Vente", resourceCulture);
            }
        }
        
        public static string VenteAbregee {
            get {
                return ResourceManager.GetString("VenteAbregee", resourceCulture);
            }
        }
        
        public static string VenteMaj {
            get {
                return ResourceManager.GetString("VenteMaj", resourceCulture);
            }
        }
        
        public static string Verif_plancher1 {
            get {
                return ResourceManager.GetString("Verif_plancher1", resourceCulture);
            }
        }
        
        public static string Verif_plancher2 {
            get {
                return ResourceManager.GetString("Verif_plancher2", resourceCulture);
            }
        }
        
        public static string Verif_plancher3 {
            get {
                return ResourceManager.GetString("Verif_plancher3", resourceCulture);
            }
        }
        
        public static string Verif_plancher4 {
            get {
                return ResourceManager.GetString("Verif_plancher4", resourceCulture);
            }
        }
        
        public static string Verif_plancher5 {
            get {
                return ResourceManager.GetString("Verif_plancher5", resourceCulture);
            }
        }
        
        public static string Verification {
            get {
                return ResourceManager.GetString("Verification", resourceCulture);
            }
        }
        
        public static string VerifPP {
            get {
                return ResourceManager.GetString("VerifPP", resourceCulture);
            }
        }
        
        public static string VerifPS {
            get {
                return ResourceManager.GetString("VerifPS", resourceCulture);
            }
        }
        
        public static string VerinDePied {
            get {
                return ResourceManager.GetString("VerinDePied", resourceCulture);
            }
        }
        
        public static string VerinsDePied {
            get {
                return ResourceManager.GetString("VerinsDePied", resourceCulture);
            }
        }
        
        public static string VerinsDeTete {
            get {
                return ResourceManager.GetString("VerinsDeTete", resourceCulture);
            }
        }
        
        public static string VerouillerColonne {
            get {
                return ResourceManager.GetString("VerouillerColonne", resourceCulture);
            }
        }
        
        public static string VisuCatTerrain {
            get {
                return ResourceManager.GetString("VisuCatTerrain", resourceCulture);
            }
        }
        
        public static string Volume {
            get {
                return ResourceManager.GetString("Volume", resourceCulture);
            }
        }
    }
}
