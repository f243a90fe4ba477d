using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using ALRERIA.Resources.Langs;
using ALRERIA.Verification;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi;
using Noemi.Metier.Calcul;
using VALRATIA.Utils;

namespace VALRATIA.Verification
{
    /// <summary>A tower type of the main program's tower library (Calcul\BibTour.xml).</summary>
    public class TypeTourVerif : ITypeTour
    {
        public readonly TypeTour Type;
        public TypeTourVerif(TypeTour type) { Type = type; }
        public string Id => Type.Id;
        public string Nom => Type.Nom;
        public string Filtre => Type.Id;
        public double Poids => Type.Poids;
        public double ChargeMax => Type.ChargeMax;
        public override string ToString() => Nom;
    }

    public class NonVerif : INonVerif, IElementNonVerif
    {
        public long Id { get; set; }
        public string Nom { get; set; }
        public string Comm { get; set; }
    }

    public class AppuiPoutrelleUi : IAppuiPoutrelleUi
    {
        public string NomApp { get; set; }
        public double ChargeArrondie { get; set; }
        public double DistAppArrondie { get; set; }
    }

    /// <summary>The check of one beam of the model, computed by the main program's PoutrelleMat.</summary>
    public class VerifPoutrelle : IVerifPoutrelles
    {
        public readonly PoutrelleMat Poutrelle;
        public VerifPoutrelle(long id, string nom, float longueur, PoutrelleMat poutrelle)
        {
            Id = id; Nom = nom; Longueur = longueur; Poutrelle = poutrelle;
        }
        private static string Couleur(bool verif) => verif ? "Green" : "Red";

        public long Id { get; }
        public float Longueur { get; }
        public float Largeur => (float)Poutrelle.TypePoutrelle.Largeur;
        public string Nom { get; }
        public bool NdC => true;
        public bool Verif => Poutrelle.Verif;
        public bool CalculValid => true;
        public string StrQ => Poutrelle.StrQ;
        public double PrcMax => Poutrelle.PrcMax;
        public string StrPrcMax => Poutrelle.StrPrcMax;
        public string MaxColor => Couleur(Verif);
        public string StrMed => Poutrelle.StrMed;
        public string StrPrcMrd => Poutrelle.StrPrcMrd;
        public string MrdColor => Couleur(Poutrelle.VerifMrd);
        public string StrVed => Poutrelle.StrVed;
        public string StrPrcVrd => Poutrelle.StrPrcVrd;
        public string VrdColor => Couleur(Poutrelle.VerifVrd);
        public string StrF => Poutrelle.StrF;
        public string StrPrcF => Poutrelle.StrPrcF;
        public string FColor => Couleur(Poutrelle.VerifF);
        public string StrRed => Poutrelle.StrRed;
        public string StrPrcRrd => Poutrelle.StrPrcRrd;
        public string RrdColor => Couleur(Poutrelle.VerifRrd);
        public List<IAppuiPoutrelleUi> ListAppuis =>
            Poutrelle.Coordonnees.Select((x, i) => (IAppuiPoutrelleUi)new AppuiPoutrelleUi
            {
                NomApp = "R" + (i + 1),
                DistAppArrondie = Math.Round(x, 2),
                ChargeArrondie = Poutrelle.ListValRed != null && i < Poutrelle.ListValRed.Length ? Math.Round(Poutrelle.ListValRed[i]) : 0
            }).ToList();

        public double[,] Ponctuelles => Poutrelle.Ponctuelles;
        public double[,] Reparties => Poutrelle.Reparties;
        public double[] Coordonnees => Poutrelle.Coordonnees;
        public double DTotal => Poutrelle._d.DTotal;
        public double[] getListeAppuisSupprimes() => Poutrelle.getListeAppuisSupprimes();
    }

    /// <summary>The check of one tower: the reactions of the beams it carries, plus its own weight.</summary>
    public class VerifTour : IVerifTour
    {
        public readonly Tour Tour;
        private readonly TypeTour type;
        public VerifTour(long id, string nom, Tour tour, TypeTour type)
        {
            Id = id; Nom = nom; Tour = tour; this.type = type;
        }
        public long Id { get; }
        public string StrRed => Tour.StrRed;
        public double PrcRrd => Tour.PrcRrd;
        public string StrPrcRrd => Tour.StrPrcRrd;
        public string RrdColor => Verif ? "Green" : "Red";
        public bool Verif => Tour.VerifRrd;
        public string Nom { get; }
        public string StrTypeTour => type.Nom;
        public bool NdC => true;
    }

    /// <summary>
    /// The verification pages' model: the slab loads and plywood settings, the beams ("filtres" PS,
    /// PP, PSF, told by their family or type name) and the towers of the selection, each beam on the
    /// supports found under it in the model (PS and PSF on the PP beams they cross, PP on the towers
    /// under them), computed with the main program's beam library and PoutrelleMat; the towers carry
    /// the PP reactions.
    /// </summary>
    public class VerificationCEP : ICEP, ICalculCEP
    {
        private const double Tolerance = 0.05;  // m: a support lies on the beam's axis within this
        private readonly UIApplication uiApplication;
        private readonly Charge charge = new Charge { EpaisseurDalle = 20, ChargeExecution = 150 };
        private readonly CP cp = new CP { isAutoEntraxe = false };
        private readonly List<TypePoutrelle> bibPoutrelle;
        private readonly List<ElementId> selection = new List<ElementId>();
        private ITypeTour selectedTypeTour;
        private IVerifPoutrelles pSel;
        private int epaisseur = 15;

        public List<ITypeTour> ListeTypeTour { get; }

        public VerificationCEP(UIApplication uiApplication)
        {
            this.uiApplication = uiApplication;
            bibPoutrelle = new GestionPoutrelle("BibPoutrelle.xml").bibPoutrelleAll.listPoutrelle;
            ListeTypeTour = BibTour.lireBibTour(Constante.CheminBase + @"\Calcul\BibTour.xml").listTour.Select(t => (ITypeTour)new TypeTourVerif(t)).ToList();
            selectedTypeTour = ListeTypeTour.FirstOrDefault();
            PoidsCoffrage = 25;
            Vider();
        }

        public event PropertyChangedEventHandler PropertyChanged;
        private void OnPropertyChanged([CallerMemberName] string nom = null) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nom));

        // ---- loads (ICharge) and plywood (ICP) ----
        public double EpaisseurDalle { get => charge.EpaisseurDalle; set { charge.EpaisseurDalle = value; OnPropertyChanged(); } }
        public double MasseVolBeton { get => charge.MasseVolBeton; set { charge.MasseVolBeton = value; OnPropertyChanged(); } }
        public double ChargeExecution { get => charge.ChargeExecution; set { charge.ChargeExecution = value; OnPropertyChanged(); } }
        public double PoidsCoffrage { get; set; }
        public int[] ListeEpaisseur => CP.TabEpaisseur;
        public int Epaisseur { get => epaisseur; set { epaisseur = value; OnPropertyChanged(); } }
        public double EntraxeUser { get => cp.EntraxeUser; set { cp.EntraxeUser = value; OnPropertyChanged(); OnPropertyChanged(nameof(StrPrcFCP)); OnPropertyChanged(nameof(FCPColor)); } }

        /// <summary>The user's spacing against the plywood's maximum for the load (and the PS width).</summary>
        private CP CPCalcule
        {
            get
            {
                double largeur = bibPoutrelle.Select(p => p.Largeur).DefaultIfEmpty(0).Max();
                cp.calculer_entraxeMax(charge, largeur);
                return cp;
            }
        }
        public string StrPrcFCP => CPCalcule.StrPrcEntraxeMax;
        public string FCPColor => CPCalcule.VerifEntraxe ? "Green" : "Red";

        // ---- IDataErrorInfo ----
        public string Error => null;
        public string this[string columnName]
        {
            get
            {
                switch (columnName)
                {
                    case nameof(EpaisseurDalle): return EpaisseurDalle <= 0 ? nameof(EpaisseurDalle) + " > 0" : null;
                    case nameof(MasseVolBeton): return MasseVolBeton <= 0 ? nameof(MasseVolBeton) + " > 0" : null;
                    case nameof(EntraxeUser): return EntraxeUser <= 0 ? nameof(EntraxeUser) + " > 0" : null;
                    default: return null;
                }
            }
        }

        // ---- results ----
        public int TotalSel => selection.Count;
        public int TotalCalcul { get; private set; }
        public ITypeTour SelectedTypeTour { get => selectedTypeTour; set { selectedTypeTour = value; OnPropertyChanged(); } }
        public List<IVerifPoutrelles> PS { get; private set; }
        public List<IVerifPoutrelles> PP { get; private set; }
        public List<IVerifPoutrelles> PSF { get; private set; }
        public List<IVerifTour> VT { get; private set; }
        public List<INonVerif> NonVerif { get; private set; }
        public bool CalculValid { get; private set; }
        public string CalculValidColor => CalculValid ? "Green" : "Red";

        private static IVerifPoutrelles Max(List<IVerifPoutrelles> l, Func<Poutrelle, double> prc) =>
            l.OrderByDescending(p => prc(((VerifPoutrelle)p).Poutrelle)).FirstOrDefault();
        public IVerifPoutrelles PS_Q => Max(PS, p => p.Q);
        public IVerifPoutrelles PS_P => Max(PS, p => p.PrcMax);
        public IVerifPoutrelles PS_Med => Max(PS, p => p.PrcMrd);
        public IVerifPoutrelles PS_Ved => Max(PS, p => p.PrcVrd);
        public IVerifPoutrelles PS_F => Max(PS, p => p.PrcF);
        public IVerifPoutrelles PS_Red => Max(PS, p => p.PrcRrd);
        public IVerifPoutrelles PP_Q => Max(PP, p => p.Q);
        public IVerifPoutrelles PP_P => Max(PP, p => p.PrcMax);
        public IVerifPoutrelles PP_Med => Max(PP, p => p.PrcMrd);
        public IVerifPoutrelles PP_Ved => Max(PP, p => p.PrcVrd);
        public IVerifPoutrelles PP_F => Max(PP, p => p.PrcF);
        public IVerifPoutrelles PP_Red => Max(PP, p => p.PrcRrd);
        public IVerifPoutrelles PSF_Q => Max(PSF, p => p.Q);
        public IVerifPoutrelles PSF_P => Max(PSF, p => p.PrcMax);
        public IVerifPoutrelles PSF_Med => Max(PSF, p => p.PrcMrd);
        public IVerifPoutrelles PSF_Ved => Max(PSF, p => p.PrcVrd);
        public IVerifPoutrelles PSF_F => Max(PSF, p => p.PrcF);
        public IVerifPoutrelles PSF_Red => Max(PSF, p => p.PrcRrd);
        public IVerifTour VerifTour => VT.OrderByDescending(t => t.PrcRrd).FirstOrDefault();
        public IVerifPoutrelles P_Sel { get => pSel; private set { pSel = value; OnPropertyChanged(); } }

        private void Vider()
        {
            PS = new List<IVerifPoutrelles>();
            PP = new List<IVerifPoutrelles>();
            PSF = new List<IVerifPoutrelles>();
            VT = new List<IVerifTour>();
            NonVerif = new List<INonVerif>();
            TotalCalcul = 0;
            CalculValid = false;
        }

        private Document Document => uiApplication.ActiveUIDocument.Document;

        // ---- selection in Revit ----
        public void Selectionner()
        {
            try
            {
                IList<Element> elements = uiApplication.ActiveUIDocument.Selection.PickElementsByRectangle(Lang.Selectionner);
                selection.Clear();
                selection.AddRange(elements.OfType<FamilyInstance>().Select(e => e.Id));
                uiApplication.ActiveUIDocument.Selection.SetElementIds(selection);
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
            }
            OnPropertyChanged(nameof(TotalSel));
        }

        /// <summary>Selects in Revit the selected elements whose family or type name holds the filter (PS, PP, PSF or a tower type).</summary>
        public void AppliquerFiltre(string value)
        {
            var ids = selection.Where(id => Groupe(Document.GetElement(id) as FamilyInstance) == value).ToList();
            uiApplication.ActiveUIDocument.Selection.SetElementIds(ids);
        }

        public void SelectionnerDansRevit(long ids) => uiApplication.ActiveUIDocument.Selection.SetElementIds(new List<ElementId> { new ElementId(ids) });

        /// <summary>Selects the governing cases of the results in Revit.</summary>
        public void SelectionnerCasDetailler()
        {
            var ids = new IVerifPoutrelles[] { PS_P, PP_P, PSF_P }.Where(p => p != null).Select(p => p.Id).ToList();
            if (VerifTour != null) ids.Add(VerifTour.Id);
            SelectionnerCasDetailler2(ids);
        }

        public void SelectionnerCasDetailler2(List<long> ids) => uiApplication.ActiveUIDocument.Selection.SetElementIds(ids.Select(i => new ElementId(i)).ToList());

        public void ClearCasDetailler() => uiApplication.ActiveUIDocument.Selection.SetElementIds(new List<ElementId>());

        public void AffichageResultat(long id) => P_Sel = PS.Concat(PP).Concat(PSF).FirstOrDefault(p => p.Id == id);

        /// <summary>The main program's verification note (NoteCalculVerif), written where the user says.</summary>
        public void NoteDeCalcul()
        {
            var dialog = new System.Windows.Forms.SaveFileDialog { Filter = Lang.FilterDocx };
            if (dialog.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                return;
            try
            {
                new NoteCalculVerif(this, null).creationNoteCalcul(new GNoteCalculDocx(), dialog.FileName);
            }
            catch (Exception ex)
            {
                var erreur = new Noemi.Utilitaires.NoemiError(ex, "VerificationCEP.NoteDeCalcul()");
                erreur.ShowError();
                erreur.PushError();
            }
        }

        // ---- the note's data (ICalculCEP) ----
        public string Nom_entreprise { get; set; } = "";
        public string Nom_chantier { get; set; } = "";
        public string Ref_dossier { get; set; } = "";
        public string Ref_ouvrage { get; set; } = "";
        public string Num_NdC { get; set; } = "";
        public string Nom_Fichier { get; set; } = "";
        public string ImgCoffragePath => "";
        public Charge InfoCharge => charge;
        public string StrPoidsCoffrage => PoidsCoffrage.ToString("N0") + " daN/m²";
        public CP InfoCP => cp;
        private static List<PoutrelleMat> Mat(List<IVerifPoutrelles> l) => l.Select(p => ((VerifPoutrelle)p).Poutrelle).ToList();
        private static PoutrelleMat MaxMat(List<IVerifPoutrelles> l, Func<PoutrelleMat, double> v) => Mat(l).OrderByDescending(v).FirstOrDefault();
        public PoutrelleMat GetPS_MedMax => MaxMat(PS, p => p.PrcMrd);
        public PoutrelleMat GetPS_VedMax => MaxMat(PS, p => p.PrcVrd);
        public PoutrelleMat GetPS_RedMax => MaxMat(PS, p => p.PrcRrd);
        public PoutrelleMat GetPS_FMax => MaxMat(PS, p => p.PrcF);
        public List<PoutrelleMat> ListPS => Mat(PS);
        public List<PoutrelleMat> ListPS_Deta => Mat(PS);
        public PoutrelleMat GetPP_MedMax => MaxMat(PP, p => p.PrcMrd);
        public PoutrelleMat GetPP_VedMax => MaxMat(PP, p => p.PrcVrd);
        public PoutrelleMat GetPP_RedMax => MaxMat(PP, p => p.PrcRrd);
        public PoutrelleMat GetPP_FMax => MaxMat(PP, p => p.PrcF);
        public List<PoutrelleMat> ListPP => Mat(PP);
        public List<PoutrelleMat> ListPP_Deta => Mat(PP);
        public PoutrelleMat GetPSF_MedMax => MaxMat(PSF, p => p.PrcMrd);
        public PoutrelleMat GetPSF_VedMax => MaxMat(PSF, p => p.PrcVrd);
        public PoutrelleMat GetPSF_RedMax => MaxMat(PSF, p => p.PrcRrd);
        public PoutrelleMat GetPSF_FMax => MaxMat(PSF, p => p.PrcF);
        public List<PoutrelleMat> ListPSF => Mat(PSF);
        public List<PoutrelleMat> ListPSF_Deta => Mat(PSF);
        public Tour GetPoteauMax => (VerifTour as VerifTour)?.Tour;
        public List<Tour> ListPoteaux => VT.Select(t => ((VerifTour)t).Tour).ToList();
        public List<Tour> ListPoteaux_Deta => ListPoteaux;
        public List<IElementNonVerif> ListNonVerif => NonVerif.Cast<IElementNonVerif>().ToList();
        public bool GlobalVerif => CalculValid;

        // ---- calculation ----
        private static string Nom(FamilyInstance fi) => fi.Symbol.Family.Name + " " + fi.Symbol.Name;

        /// <summary>The element's group: a beam filter (PSF, PP, PS), a tower type's id, or null.</summary>
        private string Groupe(FamilyInstance fi)
        {
            if (fi == null) return null;
            string nom = Nom(fi).ToUpperInvariant();
            foreach (string filtre in new[] { Lang.Filtre_PSF, Lang.Filtre_PP, Lang.Filtre_PS })
                if (nom.Contains(filtre.ToUpperInvariant())) return filtre;
            return ListeTypeTour.Select(t => t.Id).FirstOrDefault(t => nom.Contains(t.ToUpperInvariant()));
        }

        /// <summary>A beam's axis in plan (metres): along X or Y, from its box.</summary>
        private class Axe
        {
            public FamilyInstance Element;
            public bool SurX;
            public double Debut, Fin, Travers, DemiLargeur;
            public double Longueur => Fin - Debut;
            public bool Porte(double le, double travers) => Math.Abs(travers - Travers) <= DemiLargeur + Tolerance && le >= Debut - Tolerance && le <= Fin + Tolerance;
        }

        private static Axe AxeDe(FamilyInstance fi)
        {
            BoundingBoxXYZ b = fi.get_BoundingBox(null);
            XYZ min = ConvertUtils.ConvertFromInternalUnits(b.Min), max = ConvertUtils.ConvertFromInternalUnits(b.Max);
            bool surX = max.X - min.X >= max.Y - min.Y;
            return surX
                ? new Axe { Element = fi, SurX = true, Debut = min.X, Fin = max.X, Travers = (min.Y + max.Y) / 2, DemiLargeur = (max.Y - min.Y) / 2 }
                : new Axe { Element = fi, SurX = false, Debut = min.Y, Fin = max.Y, Travers = (min.X + max.X) / 2, DemiLargeur = (max.X - min.X) / 2 };
        }

        /// <summary>The main program's beam type named in the element's family or type name.</summary>
        private TypePoutrelle TypeDe(FamilyInstance fi)
        {
            string nom = Nom(fi).ToUpperInvariant();
            return bibPoutrelle.FirstOrDefault(p => !string.IsNullOrEmpty(p.Id) && nom.Contains(p.Id.ToUpperInvariant()));
        }

        public void Calculer()
        {
            Vider();
            if (selection.Count == 0)
            {
                TaskDialog.Show(Lang.SelectionnerErrTitre, Lang.ErrCalculSelectionVide);
                Notifier();
                return;
            }
            var groupes = selection.Select(id => Document.GetElement(id) as FamilyInstance).Where(fi => fi != null)
                .GroupBy(Groupe).ToDictionary(g => g.Key ?? "", g => g.ToList());
            List<FamilyInstance> Liste(string g) => groupes.TryGetValue(g, out var l) ? l : new List<FamilyInstance>();
            foreach (FamilyInstance fi in Liste(""))
                NonVerif.Add(new NonVerif { Id = fi.Id.GetValue(), Nom = Nom(fi), Comm = Lang.NonVerif_Filtre });

            var towers = ListeTypeTour.SelectMany(t => Liste(t.Id).Select(fi => (Type: ((TypeTourVerif)t).Type, Element: fi,
                Point: ConvertUtils.ConvertFromInternalUnits(((LocationPoint)fi.Location).Point)))).ToList();
            var axesPP = Liste(Lang.Filtre_PP).Select(AxeDe).ToList();

            double q = charge.calculer_qSecondaires(cp.EntraxeUser / 100, PoidsCoffrage);
            // PS and PSF carry the slab; their supports are the PP beams they cross.
            var reactionsSurPP = new List<(Axe PP, double Le, double Force)>();
            foreach (var (filtre, liste) in new[] { (Lang.Filtre_PS, PS), (Lang.Filtre_PSF, PSF) })
                foreach (Axe axe in Liste(filtre).Select(AxeDe))
                {
                    var appuis = axesPP.Where(pp => pp.SurX != axe.SurX && axe.Porte(pp.Travers, axe.Travers) && pp.Porte(axe.Travers, pp.Travers))
                        .Select(pp => (PP: pp, Le: pp.Travers)).OrderBy(a => a.Le).ToList();
                    PoutrelleMat p = Calculer(axe, appuis.Select(a => a.Le).ToList(), q, null, liste);
                    if (p == null) continue;
                    for (int i = 0; i < appuis.Count && i < p.ListValRed.Length; i++)
                        reactionsSurPP.Add((appuis[i].PP, axe.Travers, Math.Abs(p.ListValRed[i])));
                }
            // PP carry the reactions of the beams they support; their supports are the towers under them.
            var reactionsSurTour = new Dictionary<FamilyInstance, double>();
            foreach (Axe axe in axesPP)
            {
                var appuis = towers.Where(t => axe.Porte(axe.SurX ? t.Point.X : t.Point.Y, axe.SurX ? t.Point.Y : t.Point.X))
                    .Select(t => (t.Element, Le: axe.SurX ? t.Point.X : t.Point.Y)).OrderBy(a => a.Le).ToList();
                var forces = reactionsSurPP.Where(r => r.PP == axe).ToList();
                PoutrelleMat p = Calculer(axe, appuis.Select(a => a.Le).ToList(), 0, forces.Select(f => (f.Le, f.Force)).ToList(), PP);
                if (p == null) continue;
                for (int i = 0; i < appuis.Count && i < p.ListValRed.Length; i++)
                    reactionsSurTour[appuis[i].Element] = (reactionsSurTour.TryGetValue(appuis[i].Element, out double r) ? r : 0) + Math.Abs(p.ListValRed[i]);
            }
            foreach (var t in towers)
            {
                double charge = (reactionsSurTour.TryGetValue(t.Element, out double r) ? r : 0) + t.Type.Poids;
                VT.Add(new VerifTour(t.Element.Id.GetValue(), Nom(t.Element), new Tour(charge, t.Type.Poids, t.Type), t.Type));
                TotalCalcul++;
            }
            CalculValid = PS.Concat(PP).Concat(PSF).All(p => p.Verif) && VT.All(t => t.Verif) && NonVerif.Count == 0 && TotalCalcul > 0;
            Notifier();
        }

        /// <summary>
        /// One beam on its supports (abscissas along its axis, in metres), under a uniform load q or
        /// point loads (abscissa, force in daN). Null, with the reason in NonVerif, when it cannot be computed.
        /// </summary>
        private PoutrelleMat Calculer(Axe axe, List<double> appuis, double q, List<(double Le, double Force)> forces, List<IVerifPoutrelles> liste)
        {
            FamilyInstance fi = axe.Element;
            TypePoutrelle type = TypeDe(fi);
            string raison = null;
            if (type == null) raison = Lang.NonVerif_Filtre;
            else if (appuis.Count < 2) raison = Lang.NonVerif_Appuis;
            else if (appuis.Zip(appuis.Skip(1), (a, b) => b - a).Any(d => d < 0.01)) raison = Lang.NonVerif_AppDouble;
            if (raison != null)
            {
                NonVerif.Add(new NonVerif { Id = fi.Id.GetValue(), Nom = Nom(fi), Comm = raison });
                return null;
            }
            double origine = appuis[0];
            var dda = new DistanceDAppuis(appuis.Zip(appuis.Skip(1), (a, b) => b - a).ToArray());
            double porteAFaux = (appuis[0] - axe.Debut) + (axe.Fin - appuis[appuis.Count - 1]);
            PoutrelleMat p;
            if (forces == null)
            {
                p = new PoutrelleMat(q, type, dda, 300, porteAFaux);
            }
            else
            {
                // Point loads as the matrix calculation takes them: minus ten times the force, at its abscissa.
                var ponctuelles = new double[Math.Max(1, forces.Count), 2];
                for (int i = 0; i < forces.Count; i++)
                {
                    ponctuelles[i, 0] = -forces[i].Force * 10;
                    ponctuelles[i, 1] = Math.Min(Math.Max(forces[i].Le - origine, 0), dda.DTotal);
                }
                p = new PoutrelleMat(0, new double[,] { { 0, 0, dda.DTotal } }, ponctuelles, type, dda, 300, porteAFaux);
            }
            p.Id = fi.Id.GetValue().ToString();
            p.calculer();
            liste.Add(new VerifPoutrelle(fi.Id.GetValue(), Nom(fi), (float)axe.Longueur, p));
            TotalCalcul++;
            return p;
        }

        private void Notifier()
        {
            OnPropertyChanged(null);
        }
    }
}
