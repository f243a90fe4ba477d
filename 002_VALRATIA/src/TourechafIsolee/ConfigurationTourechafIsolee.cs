using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Metier.Interfaces.TourechafIsolee;
using VALRATIA;
using VALRATIA.ExtensibleStorage;
using VALRATIA.FamilyEdit;

namespace Noemi.Metier.Implemente.TourechafIsolee
{
    // The main program's Noemi.Metier.IVerin would hide the tower's own.
    using IVerin = Noemi.Metier.Interfaces.TourechafIsolee.IVerin;

    /// <summary>
    /// The isolated tower the tower pane edits. Its jacks come from the main program's catalogue;
    /// Appliquer builds the tower family (a jack at the foot and at the head of each leg, at the
    /// levels set) and has the FamilyEdit events place it, or put it in place of the tower whose
    /// properties were copied. The copy reads the selected tower's stored settings when Revit is
    /// idle (IdlingEvents), as the pane's buttons run outside Revit's API context.
    /// </summary>
    public class ConfigurationTourechafIsolee : IConfigurationTourechafIsolee
    {
        /// <summary>The schema FamilyEdit stores a tower's settings under.</summary>
        public static readonly Guid SchemaGuid = new Guid("F1A767A7-C314-49DE-ABDB-ACFA604B2533");

        private readonly UIApplication uiApplication;
        private bool copierDemande;
        /// <summary>The family of the tower whose properties were copied: Appliquer replaces its instances.</summary>
        public string FamilleCopiee;

        public ITourechaf Tourechaf { get; private set; }
        public List<IVerin> BibVerinPied { get; }
        public List<IVerin> BibVerinTete { get; }

        public bool IsAltimetrie { get; set; }
        public bool IsDecalage { get; set; }
        public bool IsPointOrigine { get; set; }
        public bool IsPointTopo { get; set; }

        public ConfigurationTourechafIsolee(UIApplication uiApplication)
        {
            this.uiApplication = uiApplication;
            BibVerinPied = S_BibVerin.Instance.lVerinPied.Select(v => (IVerin)new Verin(v)).ToList();
            BibVerinTete = S_BibVerin.Instance.lVerinTete.Select(v => (IVerin)new Verin(v)).ToList();
            SelectionneeTour4Pieds(true);
        }

        public void SelectionneeTour4Pieds(bool init) => Selectionner(new Tourechaf4P(), init);
        public void SelectionneeTour6Pieds() => Selectionner(new Tourechaf6P(), false);
        public void SelectionneeTour9Pieds() => Selectionner(new Tourechaf9P(), false);

        /// <summary>A new tower keeps the levels and jacks of the one it replaces, but at start.</summary>
        private void Selectionner(Tourechaf tour, bool init)
        {
            if (!init && Tourechaf != null)
            {
                tour.NiveauImplantation = Tourechaf.NiveauImplantation;
                tour.AraseInfDalle = Tourechaf.AraseInfDalle;
                tour.HauteurCoffrage = Tourechaf.HauteurCoffrage;
                tour.NiveauFondDeFourcheGeneral = Tourechaf.NiveauFondDeFourcheGeneral;
                tour.VerinPiedSelectionne = Tourechaf.VerinPiedSelectionne;
                tour.VerinTeteSelectionne = Tourechaf.VerinTeteSelectionne;
            }
            tour.VerinPiedSelectionne = tour.VerinPiedSelectionne ?? BibVerinPied.FirstOrDefault();
            tour.VerinTeteSelectionne = tour.VerinTeteSelectionne ?? BibVerinTete.FirstOrDefault();
            tour.TypeStructureSelectionnee = TypeStructure.SIMPLE_LONGXLAT;
            tour.setCadreEntreeParDefaut();
            Tourechaf = tour;
            majHauteurVerin(true);
            majHauteur(true);
        }

        private Tourechaf Tour => (Tourechaf)Tourechaf;

        /// <summary>The fork base lies under the slab's formwork.</summary>
        public void majAltitudeFondDeFourche()
        {
            Tourechaf.NiveauFondDeFourcheGeneral = Math.Round(Tourechaf.AraseInfDalle - Tourechaf.HauteurCoffrage, 3);
        }

        /// <summary>Each leg follows the general fork level: by its altitude in altimetry, else by its offset.</summary>
        public void majReglageVerinFondDeFourche()
        {
            foreach (var pied in Tour.Pieds)
            {
                pied.Reglage.AltitudeFondDeFourcheGeneral = Tourechaf.NiveauFondDeFourcheGeneral;
                Recaler(pied.Reglage);
            }
        }

        public void majReglageVerinImplantation()
        {
            foreach (var pied in Tour.Pieds)
            {
                pied.Reglage.AltitudePiedGeneral = Tourechaf.NiveauImplantation;
                Recaler(pied.Reglage);
            }
        }

        private void Recaler(IReglageVerins reglage)
        {
            if (IsAltimetrie)
                reglage.calculDecalage();
            else
                reglage.calculAltitude();
        }

        /// <summary>The tower's height; its last floor goes back under the head jack at its length when asked or out of range.</summary>
        public void majHauteur(bool modif)
        {
            Tourechaf.HauteurTour = Math.Round(Tourechaf.NiveauFondDeFourcheGeneral - Tourechaf.NiveauImplantation, 3);
            double plancher = Math.Round(Tourechaf.DernierPlancher, 3);
            if (modif || plancher < Math.Round(Tourechaf.DernierPlancherMin, 3) || plancher > Math.Round(Tourechaf.DernierPlancherMax, 3))
            {
                double longueur = Tourechaf.VerinTeteSelectionne?.longueur ?? 0;
                plancher = Tourechaf.NiveauFondDeFourcheGeneral - longueur;
                plancher = Math.Min(Math.Max(plancher, Tourechaf.DernierPlancherMin), Tourechaf.DernierPlancherMax);
                Tourechaf.DernierPlancher = Math.Round(plancher, 3);
            }
        }

        /// <summary>At start every leg stands at the general levels; after a change of jack the legs follow them.</summary>
        public void majHauteurVerin(bool init)
        {
            foreach (var pied in Tour.Pieds)
            {
                pied.Reglage.AltitudeFondDeFourcheGeneral = Tourechaf.NiveauFondDeFourcheGeneral;
                pied.Reglage.AltitudePiedGeneral = Tourechaf.NiveauImplantation;
                if (init)
                {
                    pied.Reglage.DecalageFourche = 0;
                    pied.Reglage.DecalagePied = 0;
                    pied.Reglage.calculAltitude();
                }
                else
                {
                    Recaler(pied.Reglage);
                }
            }
        }

        /// <summary>The copy needs Revit's API: it is done at the next idle time.</summary>
        public void CopierPropriete()
        {
            copierDemande = true;
        }

        public void IdlingEvents()
        {
            if (!copierDemande)
                return;
            copierDemande = false;
            UIDocument uidoc = uiApplication?.ActiveUIDocument;
            if (uidoc == null)
                return;
            var ids = uidoc.Selection.GetElementIds();
            if (ids.Count != 1 || !(uidoc.Document.GetElement(ids.First()) is FamilyInstance instance))
            {
                TaskDialog.Show("Tourechaf", "Sélectionnez une tour.");
                return;
            }
            Family famille = instance.Symbol.Family;
            string data = new ExStorage(SchemaGuid, "Noemi", "Noemi_Toec").getDataInDocument(famille);
            if (string.IsNullOrEmpty(data))
            {
                TaskDialog.Show("Tourechaf", "La tour sélectionnée n'a pas de réglages.");
                return;
            }
            Lire(data);
            FamilleCopiee = famille.Name;
        }

        /// <summary>
        /// Builds the tower family and has it placed by the FamilyEdit events: in place of the
        /// instances of the selected tower's family once a tower's properties were copied, or of
        /// the towers the user then picks when no single tower is selected, else where the user puts it.
        /// </summary>
        public void Appliquer()
        {
            var app = VALRATIA.Application.thisApp;
            string nom = "NOEMI_TOEC " + Tour.NbPieds + "P " + DateTime.Now.ToString("yyyyMMdd-HHmmss-fff", CultureInfo.InvariantCulture);
            var familyEdit = new VALRATIA.FamilyEdit.FamilyEdit(nom, Etiquette(), Ecrire())
            {
                ListPartData = Pieces(),
                niveauImplantation = 0
            };
            if (FamilleCopiee != null && uiApplication.ActiveUIDocument?.Selection.GetElementIds().Count == 1)
            {
                app.insertPartsIntoFamilyLocationHandler.FamilyEdit = familyEdit;
                app.insertPartsIntoFamilyLocationEvent.Raise();
            }
            else if (FamilleCopiee != null)
            {
                app.insertPartsIntoListFamilyHandler.FamilyEdit = familyEdit;
                app.insertPartsIntoListFamilyEvent.Raise();
            }
            else
            {
                app.insertPartsIntoFamilyHandler.FamilyEdit = familyEdit;
                app.insertPartsIntoFamilyEvent.Raise();
            }
        }

        /// <summary>A foot jack and a head jack at each leg, at the leg's altitudes.</summary>
        public List<PartData> Pieces()
        {
            var pieces = new List<PartData>();
            string pied = (Tourechaf.VerinPiedSelectionne as Verin)?.id;
            string tete = (Tourechaf.VerinTeteSelectionne as Verin)?.id;
            foreach (var p in Tour.Pieds)
            {
                if (pied != null)
                    pieces.Add(new PartData(pied, Point(p.X, p.Y, p.Reglage.AltitudePied)));
                if (tete != null)
                    pieces.Add(new PartData(tete, Point(p.X, p.Y, p.Reglage.AltitudeFondDeFourche)));
            }
            return pieces;
        }

        private static XYZ Point(double x, double y, double z) =>
            new XYZ(ConvertUtils.ConvertToInternalUnits(x), ConvertUtils.ConvertToInternalUnits(y), ConvertUtils.ConvertToInternalUnits(z));

        public string Etiquette() =>
            string.Format(CultureInfo.InvariantCulture, "TOEC {0}P H={1:0.00} m", Tour.NbPieds, Tourechaf.HauteurTour);

        /// <summary>The settings stored with the family: one name=value per line.</summary>
        public string Ecrire()
        {
            var sb = new StringBuilder();
            void Ligne(string nom, object valeur) => sb.Append(nom).Append('=').Append(Convert.ToString(valeur, CultureInfo.InvariantCulture)).Append('\n');
            Ligne("NbPieds", Tour.NbPieds);
            Ligne("NiveauImplantation", Tourechaf.NiveauImplantation);
            Ligne("AraseInfDalle", Tourechaf.AraseInfDalle);
            Ligne("HauteurCoffrage", Tourechaf.HauteurCoffrage);
            Ligne("NiveauFondDeFourcheGeneral", Tourechaf.NiveauFondDeFourcheGeneral);
            Ligne("DernierPlancher", Tourechaf.DernierPlancher);
            Ligne("VerinPied", (Tourechaf.VerinPiedSelectionne as Verin)?.id);
            Ligne("VerinTete", (Tourechaf.VerinTeteSelectionne as Verin)?.id);
            switch (Tourechaf)
            {
                case Tourechaf4P t4: Ligne("Largeur", t4.Largeur); Ligne("Hauteur", t4.Hauteur); break;
                case Tourechaf6P t6: Ligne("LargeurGauche", t6.LargeurGauche); Ligne("LargeurDroite", t6.LargeurDroite); Ligne("Hauteur", t6.Hauteur); break;
                case Tourechaf9P t9: Ligne("LargeurGauche", t9.LargeurGauche); Ligne("LargeurDroite", t9.LargeurDroite); Ligne("HauteurHaut", t9.HauteurHaut); Ligne("HauteurBas", t9.HauteurBas); break;
            }
            int i = 0;
            foreach (var p in Tour.Pieds)
            {
                Ligne("Pied" + i, p.Reglage.AltitudePied);
                Ligne("Fourche" + i, p.Reglage.AltitudeFondDeFourche);
                i++;
            }
            return sb.ToString();
        }

        /// <summary>Restores the settings Ecrire stored.</summary>
        public void Lire(string data)
        {
            var v = data.Split('\n').Where(l => l.Contains('=')).ToDictionary(l => l.Substring(0, l.IndexOf('=')), l => l.Substring(l.IndexOf('=') + 1));
            double D(string nom) => double.Parse(v[nom], CultureInfo.InvariantCulture);
            switch (v["NbPieds"])
            {
                case "6": SelectionneeTour6Pieds(); break;
                case "9": SelectionneeTour9Pieds(); break;
                default: SelectionneeTour4Pieds(false); break;
            }
            Tourechaf.VerinPiedSelectionne = BibVerinPied.FirstOrDefault(b => ((Verin)b).id == v["VerinPied"]) ?? Tourechaf.VerinPiedSelectionne;
            Tourechaf.VerinTeteSelectionne = BibVerinTete.FirstOrDefault(b => ((Verin)b).id == v["VerinTete"]) ?? Tourechaf.VerinTeteSelectionne;
            Tourechaf.NiveauImplantation = D("NiveauImplantation");
            Tourechaf.AraseInfDalle = D("AraseInfDalle");
            Tourechaf.HauteurCoffrage = D("HauteurCoffrage");
            Tourechaf.NiveauFondDeFourcheGeneral = D("NiveauFondDeFourcheGeneral");
            switch (Tourechaf)
            {
                case Tourechaf4P t4: t4.Largeur = D("Largeur"); t4.Hauteur = D("Hauteur"); break;
                case Tourechaf6P t6: t6.LargeurGauche = D("LargeurGauche"); t6.LargeurDroite = D("LargeurDroite"); t6.Hauteur = D("Hauteur"); break;
                case Tourechaf9P t9: t9.LargeurGauche = D("LargeurGauche"); t9.LargeurDroite = D("LargeurDroite"); t9.HauteurHaut = D("HauteurHaut"); t9.HauteurBas = D("HauteurBas"); break;
            }
            majHauteurVerin(true);
            int i = 0;
            foreach (var p in Tour.Pieds)
            {
                p.Reglage.AltitudePied = D("Pied" + i);
                p.Reglage.AltitudeFondDeFourche = D("Fourche" + i);
                p.Reglage.calculDecalage();
                i++;
            }
            Tourechaf.DernierPlancher = D("DernierPlancher");
            majHauteur(false);
        }
    }
}
