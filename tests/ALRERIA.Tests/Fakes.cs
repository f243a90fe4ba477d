/*
 * The library fakes form a tree: Dossier holds subfolders and families, Famille holds TypeItems,
 * and the Parent and Famille back links are set by the tests. GestionBib returns that tree and
 * records each insertion as an argument array. FonctionK and DescenteDeCharges log their calls as
 * strings, which the tests compare in order. The filter fakes raise PropertyChanged on every check
 * change so the filter view model can react. The tower fakes hold plain values and count the
 * calculation calls made on them.
 */
using ALRERIA.Interfaces.Bibliotheque;
using ALRERIA.Interfaces.DescenteDeCharges;
using ALRERIA.Interfaces.FiltreSelection;
using Noemi.Metier.Interfaces.TourechafIsolee;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;

namespace ALRERIA.Tests
{
    // Test doubles for the interfaces VALRATIA hands the view models: they hold data and record calls.

    class Dossier : IDossierItem
    {
        public IDossierItem Parent { get; set; }
        /// <summary>
        /// Nothing keeps this list and the children's Parent in step; Bibliotheque() in the tests
        /// sets both.
        /// </summary>
        public ObservableCollection<IDossierItem> ListeSousDossier { get; set; } = new ObservableCollection<IDossierItem>();
        public ObservableCollection<IFamilleItem> ListeFamille { get; set; } = new ObservableCollection<IFamilleItem>();
        public string PathFile { get; set; }
        public string PathImage { get; set; }
        public string Name { get; set; }
    }

    class Famille : IFamilleItem
    {
        public IDossierItem Parent { get; set; }
        public string Name { get; set; }
        public string PathFile { get; set; }
        public List<ITypeItem> Items { get; set; } = new List<ITypeItem>();
        public string PathImage { get; set; }
    }

    class TypeItem : ITypeItem
    {
        public string Name { get; set; }
        public string CodeArt { get; set; }
        public IFamilleItem Famille { get; set; }
        public string PathFile { get; set; }
        public string PathImage { get; set; }
    }

    class GestionBib : IGestionBibliotheque
    {
        public IDossierItem Root;
        /// <summary>
        /// Each InsertPiece call adds one array in parameter order: 0 family, 1 type name, 2 path,
        /// 3 accroche, 4 rotation (a boxed float), 5 mirrorX, 6 mirrorY, 7 multiple. The tests
        /// index into it by these positions.
        /// </summary>
        public List<object[]> Inserts = new List<object[]>();
        public IDossierItem GetRootBib() => Root;
        public void InsertPiece(string famille, string nom, string familyPath, bool accroche, float rotation, bool mirrorX, bool mirrorY, bool multiple)
            => Inserts.Add(new object[] { famille, nom, familyPath, accroche, rotation, mirrorX, mirrorY, multiple });
        /// <summary>
        /// Records nothing, unlike FonctionK.cancelOperation, so the library tests cannot see
        /// cancellations.
        /// </summary>
        public void cancelOperation() { }
    }

    class FonctionK : IFonctionK
    {
        public List<string> Calls = new List<string>();
        /// <summary>
        /// The bools print as "True"/"False", giving entries such as "inserer GCMDS False True
        /// False".
        /// </summary>
        public void insererElem(string optionMoise, bool c25df, bool c3Metres, bool e27) => Calls.Add($"inserer {optionMoise} {c25df} {c3Metres} {e27}");
        public void cancelOperation() => Calls.Add("cancel");
    }

    class DescenteDeCharges : IDescenteDeCharges
    {
        /// <summary>
        /// The totals are returned by getTotalListe1_1/1_2/1_4 and Surface by
        /// calculerSurfaceInfluence. Tests set them directly to steer the view model.
        /// </summary>
        public double Total1_1, Total1_2, Total1_4, Surface;
        public List<string> Calls = new List<string>();
        public List<(string Nom, string Numero, string SurfSelect)> Ratios = new List<(string, string, string)>();
        /// <summary>
        /// The annuler methods both log and zero the matching totals. The ajouter methods below
        /// only log, so totals stay as the test set them.
        /// </summary>
        public void annulerSelectionTout() { Calls.Add("annulerTout"); Total1_1 = Total1_2 = Total1_4 = 0; }
        public void annulerSelectionList1_1() { Calls.Add("annuler1_1"); Total1_1 = 0; }
        public void annulerSelectionList1_2() { Calls.Add("annuler1_2"); Total1_2 = 0; }
        public void annulerSelectionList1_4() { Calls.Add("annuler1_4"); Total1_4 = 0; }
        public void ajouterSelectionList1_1() => Calls.Add("ajouter1_1");
        public void ajouterSelectionList1_2() => Calls.Add("ajouter1_2");
        public void ajouterSelectionList1_4() => Calls.Add("ajouter1_4");
        public void afficherSelectionList1_1() => Calls.Add("afficher1_1");
        public void afficherSelectionList1_2() => Calls.Add("afficher1_2");
        public void afficherSelectionList1_4() => Calls.Add("afficher1_4");
        public void calculAuto() => Calls.Add("calculAuto");
        public double getTotalListe1_1() => Total1_1;
        public double getTotalListe1_2() => Total1_2;
        public double getTotalListe1_4() => Total1_4;
        public void masqueListe1_1() => Calls.Add("masque1_1");
        public void masqueListe1_2() => Calls.Add("masque1_2");
        public void masqueListe1_4() => Calls.Add("masque1_4");
        /// <summary>
        /// The doubles are formatted with the current culture, so 1.5 can appear as "1,5".
        /// DescenteDeChargesTests replaces commas before comparing.
        /// </summary>
        public void exportExcel(double chargeExp, double surfaceInfluence, double nbNiveau) => Calls.Add($"export {chargeExp} {surfaceInfluence} {nbNiveau}");
        public double calculerSurfaceInfluence() => Surface;
        /// <summary>
        /// Returns the Ratios list itself, not a copy.
        /// </summary>
        public List<(string Nom, string Numero, string SurfSelect)> listPiecesRatioNom() => Ratios;
    }

    class Notifier : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// CallerMemberName fills in the calling property's name, so the IsChecked setters raise
        /// "IsChecked".
        /// </summary>
        public void OnPropertyChanged([CallerMemberName] string propertyName = null) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
    }

    class FamilyTypeInfo : Notifier, IFamilyTypeInfo
    {
        bool isChecked;
        public int UpdateCalls;
        public string FamilyName { get; set; }
        public List<ITypeInfo> Types { get; set; } = new List<ITypeInfo>();
        /// <summary>
        /// Raises PropertyChanged on every set, even when the value does not change.
        /// </summary>
        public bool IsChecked { get => isChecked; set { isChecked = value; OnPropertyChanged(); } }
        /// <summary>
        /// Only counts calls; it never reads Types. Any later change to IsChecked is made from
        /// outside this class.
        /// </summary>
        public void UpdateFamilyCheckedState() => UpdateCalls++;
    }

    class TypeInfo : Notifier, ITypeInfo
    {
        bool isChecked;
        public string TypeName { get; set; }
        public int Count { get; set; }
        public bool IsChecked { get => isChecked; set { isChecked = value; OnPropertyChanged(); } }
        public IFamilyTypeInfo Parent { get; set; }
        /// <summary>
        /// Goes through the IsChecked setter, so it also raises PropertyChanged.
        /// </summary>
        public void UpdateFromFamily(bool value) => IsChecked = value;
    }

    class FiltreSelection : IFiltreSelection
    {
        public List<IFamilyTypeInfo> Families = new List<IFamilyTypeInfo>();
        public List<IFamilyTypeInfo> GetFamilyTypeData() => Families;
        public void ResetFilters() { }
    }

    class Verin : IVerin
    {
        public string nom { get; set; }
        public float min { get; set; }
        public float max { get; set; }
        public float longueur { get; set; }
        public string code { get; set; }
    }

    class ReglageVerins : IReglageVerins
    {
        public bool FourcheVerticale { get; set; }
        public double AltitudeFondDeFourche { get; set; }
        public double AltitudeFondDeFourcheGeneral { get; set; }
        public double AltitudePied { get; set; }
        public double AltitudePiedGeneral { get; set; }
        public double DecalageFourche { get; set; }
        public double DecalagePied { get; set; }
        /// <summary>
        /// Count how often the view model asks for offsets to be recomputed from altitudes
        /// (calculDecalage) and altitudes from offsets (calculAltitude).
        /// </summary>
        public int CalculDecalageCalls, CalculAltitudeCalls;
        public void calculDecalage() => CalculDecalageCalls++;
        public void calculAltitude() => CalculAltitudeCalls++;
    }

    class Cadre : ICadre
    {
        public bool IsCadreEntree { get; set; }
    }

    class Tourechaf4P : ITourechaf4P
    {
        public int DefautCalls;
        public double NiveauImplantation { get; set; }
        public double NiveauFondDeFourcheGeneral { get; set; }
        public double AraseInfDalle { get; set; }
        public double HauteurTour { get; set; }
        public double HauteurCoffrage { get; set; }
        public double DernierPlancher { get; set; }
        public double DernierPlancherMin { get; set; }
        public double DernierPlancherMax { get; set; }
        public TypeStructure TypeStructureSelectionnee { get; set; }
        public IVerin VerinPiedSelectionne { get; set; }
        public IVerin VerinTeteSelectionne { get; set; }
        public IReglageVerins ReglageVerinsHautGauche { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsHautDroite { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsBasGauche { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsBasDroite { get; set; } = new ReglageVerins();
        public double Largeur { get; set; }
        public double Hauteur { get; set; }
        public ICadre CadreArriereEnPied { get; } = new Cadre();
        public ICadre CadreAvantEnPied { get; } = new Cadre();
        public ICadre CadreGaucheEnPied { get; } = new Cadre();
        public ICadre CadreDroiteEnPied { get; } = new Cadre();
        public ICadre CadreArriereEnTete { get; } = new Cadre();
        public ICadre CadreAvantEnTete { get; } = new Cadre();
        public ICadre CadreGaucheEnTete { get; } = new Cadre();
        public ICadre CadreDroiteEnTete { get; } = new Cadre();
        /// <summary>
        /// Clears the four foot frames and marks only the front foot frame as entry; the head
        /// frames are left as they are. DefautCalls lets the tests see each reset.
        /// </summary>
        public void setCadreEntreeParDefaut()
        {
            DefautCalls++;
            foreach (var c in new[] { CadreArriereEnPied, CadreAvantEnPied, CadreGaucheEnPied, CadreDroiteEnPied })
                c.IsCadreEntree = false;
            CadreAvantEnPied.IsCadreEntree = true;
        }
    }

    class ConfigurationTourechaf : IConfigurationTourechafIsolee
    {
        /// <summary>
        /// Starts as a Tourechaf4P with four ReglageVerins and eight Cadre objects.
        /// </summary>
        public ITourechaf Tourechaf { get; set; } = new Tourechaf4P();
        public List<IVerin> BibVerinPied { get; set; } = new List<IVerin>();
        public List<IVerin> BibVerinTete { get; set; } = new List<IVerin>();
        public bool IsAltimetrie { get; set; }
        public bool IsDecalage { get; set; }
        public bool IsPointOrigine { get; set; }
        public bool IsPointTopo { get; set; }
        /// <summary>
        /// Every method in this class does nothing; PageOptionViewModel is tested only through the
        /// four flags above.
        /// </summary>
        public void SelectionneeTour4Pieds(bool init) { }
        public void SelectionneeTour6Pieds() { }
        public void SelectionneeTour9Pieds() { }
        public void majAltitudeFondDeFourche() { }
        public void majReglageVerinFondDeFourche() { }
        public void majReglageVerinImplantation() { }
        public void majHauteur(bool modif) { }
        public void majHauteurVerin(bool init) { }
        public void CopierPropriete() { }
        public void Appliquer() { }
        public void IdlingEvents() { }
    }
}
