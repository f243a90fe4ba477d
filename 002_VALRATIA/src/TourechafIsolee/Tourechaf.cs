/*
 * Models the isolated tower that ConfigurationTourechafIsolee edits and stores. Verin copies one
 * catalogue jack. ReglageVerins keeps a leg's foot and fork-base altitudes together with their
 * offsets from the tower's general levels. Tourechaf holds those general levels and derives the
 * allowed range of the last floor from the head jack. Tourechaf4P, Tourechaf6P and Tourechaf9P
 * place their legs in plan from their Largeur and Hauteur values and list their entry frames. Leg
 * settings and frames are objects held by properties, so the lists rebuilt on each read still hand
 * out the same objects to change.
 */
using System.Collections.Generic;
using Noemi.Metier.Interfaces.TourechafIsolee;

namespace Noemi.Metier.Implemente.TourechafIsolee
{
    // The main program's Noemi.Metier.IVerin would hide the tower's own.
    using IVerin = Noemi.Metier.Interfaces.TourechafIsolee.IVerin;

    /// <summary>
    /// A jack of the isolated tower, taken from the main program's jack catalogue (S_BibVerin):
    /// id is its library type name, min and max its travel, longueur its length, in metres.
    /// </summary>
    public class Verin : IVerin
    {
        /// <summary>
        /// This is the key that Lire matches with == and that Ecrire and Pieces write out, so it
        /// must match the catalogue entry exactly, including case.
        /// </summary>
        public string id { get; set; }
        public string nom { get; set; }
        /// <summary>
        /// min and max bound the jack's travel. Tourechaf subtracts them from the fork base to
        /// bound the last floor, with max giving the lower bound.
        /// </summary>
        public float min { get; set; }
        public float max { get; set; }
        /// <summary>
        /// majHauteur subtracts this from the fork base when it puts the last floor back under the
        /// head jack.
        /// </summary>
        public float longueur { get; set; }
        public string code { get; set; }

        /// <summary>
        /// Each value is copied once, so a later change to the catalogue object does not reach this
        /// one.
        /// </summary>
        public Verin(Noemi.Metier.Verin verin)
        {
            id = verin.id;
            nom = verin.nom;
            min = verin.min;
            max = verin.max;
            longueur = verin.longueur;
            code = verin.code;
        }

        /// <summary>
        /// The jack appears as its nom wherever it is turned into text.
        /// </summary>
        public override string ToString() => nom;
    }

    /// <summary>
    /// Jack settings at one leg: the offsets are the altitudes less the general levels.
    /// </summary>
    public class ReglageVerins : IReglageVerins
    {
        public bool FourcheVerticale { get; set; }
        /// <summary>
        /// These are the absolute altitudes of this leg's fork base and foot, next to the
        /// tower-wide levels they are measured from. The offsets below link the two.
        /// </summary>
        public double AltitudeFondDeFourche { get; set; }
        public double AltitudeFondDeFourcheGeneral { get; set; }
        public double AltitudePied { get; set; }
        public double AltitudePiedGeneral { get; set; }
        /// <summary>
        /// These are the offsets of this leg from the general levels. majHauteurVerin(true) sets
        /// them to 0 for every leg, so all legs then stand at the general levels.
        /// </summary>
        public double DecalageFourche { get; set; }
        public double DecalagePied { get; set; }

        /// <summary>
        /// Converts altitudes to offsets, rounded to 3 decimals. For example, a fork base of 3.052
        /// with a general level of 3.000 gives DecalageFourche 0.052. It keeps typed altitudes and
        /// is used in altimetry mode and after Lire restores altitudes.
        /// </summary>
        public void calculDecalage()
        {
            DecalageFourche = System.Math.Round(AltitudeFondDeFourche - AltitudeFondDeFourcheGeneral, 3);
            DecalagePied = System.Math.Round(AltitudePied - AltitudePiedGeneral, 3);
        }

        /// <summary>
        /// This is the reverse of calculDecalage and keeps each offset. For example, a general foot
        /// level of -0.2 with DecalagePied 0.05 gives AltitudePied -0.15.
        /// </summary>
        public void calculAltitude()
        {
            AltitudeFondDeFourche = System.Math.Round(AltitudeFondDeFourcheGeneral + DecalageFourche, 3);
            AltitudePied = System.Math.Round(AltitudePiedGeneral + DecalagePied, 3);
        }
    }

    /// <summary>
    /// One frame that can be marked as an entry; setCadreEntreeParDefaut sets these marks in bulk.
    /// </summary>
    public class Cadre : ICadre
    {
        public bool IsCadreEntree { get; set; }
    }

    /// <summary>
    /// What the 4, 6 and 9 leg towers share. The tower stands from NiveauImplantation to the fork
    /// base NiveauFondDeFourcheGeneral; its last floor lies under the head jack, within its travel.
    /// </summary>
    public abstract class Tourechaf : ITourechaf
    {
        /// <summary>
        /// All levels start at 0 until ConfigurationTourechafIsolee sets them.
        /// </summary>
        public double NiveauImplantation { get; set; }
        /// <summary>
        /// This is the fork base, the level the tower stands up to. Both bounds of the last floor
        /// are measured down from it.
        /// </summary>
        public double NiveauFondDeFourcheGeneral { get; set; }
        /// <summary>
        /// majAltitudeFondDeFourche takes AraseInfDalle minus HauteurCoffrage as the fork base. For
        /// example, 3.20 and 0.20 give 3.00.
        /// </summary>
        public double AraseInfDalle { get; set; }
        /// <summary>
        /// Nothing here computes this. majHauteur stores NiveauFondDeFourcheGeneral minus
        /// NiveauImplantation, rounded to 3 decimals.
        /// </summary>
        public double HauteurTour { get; set; }
        public double HauteurCoffrage { get; set; }
        /// <summary>
        /// This is the last floor's altitude. majHauteur moves it back within
        /// DernierPlancherMin..DernierPlancherMax when it falls outside that range.
        /// </summary>
        public double DernierPlancher { get; set; }
        /// <summary>
        /// The head jack at its longest travel gives the lowest floor. For example, a fork base of
        /// 3.0 with max 0.6 gives 2.4, and min 0.1 gives a DernierPlancherMax of 2.9. With no head
        /// jack, both bounds equal the fork base. The float travel widens to double with a small
        /// error (0.6f becomes 0.6000000238...), and majHauteur rounds both sides before comparing.
        /// </summary>
        public double DernierPlancherMin => VerinTeteSelectionne == null ? NiveauFondDeFourcheGeneral : NiveauFondDeFourcheGeneral - VerinTeteSelectionne.max;
        public double DernierPlancherMax => VerinTeteSelectionne == null ? NiveauFondDeFourcheGeneral : NiveauFondDeFourcheGeneral - VerinTeteSelectionne.min;
        public TypeStructure TypeStructureSelectionnee { get; set; }

        /// <summary>
        /// This stays null until Selectionner falls back to the catalogue's first jack, which is
        /// itself null on an empty catalogue. Pieces then adds no jack of that kind.
        /// </summary>
        public IVerin VerinPiedSelectionne { get; set; }
        public IVerin VerinTeteSelectionne { get; set; }

        /// <summary>
        /// These are the four corner legs every tower has; subclasses add the middle legs. Each
        /// starts as its own ReglageVerins, so Pieds holds no null and no shared setting unless a
        /// setter replaces one.
        /// </summary>
        public IReglageVerins ReglageVerinsHautGauche { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsHautDroite { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsBasGauche { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsBasDroite { get; set; } = new ReglageVerins();

        /// <summary>Number of legs (4, 6 or 9).</summary>
        public abstract int NbPieds { get; }

        /// <summary>The legs: their jack settings and their place in plan (x, y in metres).</summary>
        public abstract List<(IReglageVerins Reglage, double X, double Y)> Pieds { get; }

        /// <summary>The entry frames, at the foot then at the head.</summary>
        public abstract IEnumerable<ICadre> Cadres { get; }

        /// <summary>No entry frame but the front one at the foot of the first bay.</summary>
        public void setCadreEntreeParDefaut()
        {
            // Clearing every frame first leaves a single entry frame, whatever was marked before.
            foreach (ICadre cadre in Cadres)
                cadre.IsCadreEntree = false;
            // In each subclass, CadreEntreeParDefaut returns one of the objects listed in Cadres,
            // so this re-marks one of the frames just cleared.
            CadreEntreeParDefaut.IsCadreEntree = true;
        }

        /// <summary>
        /// This is the frame marked as the entry after a reset. Each subclass picks the front foot
        /// frame of its first bay.
        /// </summary>
        protected abstract ICadre CadreEntreeParDefaut { get; }
    }

    public class Tourechaf4P : Tourechaf, ITourechaf4P
    {
        /// <summary>
        /// The default is a 1.5 by 1.5 square, with legs at (0,0), (1.5,0), (0,1.5) and (1.5,1.5).
        /// </summary>
        public double Largeur { get; set; } = 1.5;
        public double Hauteur { get; set; } = 1.5;

        /// <summary>
        /// There are eight frames: four sides, each at the foot and at the head.
        /// </summary>
        public ICadre CadreArriereEnPied { get; } = new Cadre();
        public ICadre CadreAvantEnPied { get; } = new Cadre();
        public ICadre CadreGaucheEnPied { get; } = new Cadre();
        public ICadre CadreDroiteEnPied { get; } = new Cadre();
        public ICadre CadreArriereEnTete { get; } = new Cadre();
        public ICadre CadreAvantEnTete { get; } = new Cadre();
        public ICadre CadreGaucheEnTete { get; } = new Cadre();
        public ICadre CadreDroiteEnTete { get; } = new Cadre();

        public override int NbPieds => 4;
        /// <summary>
        /// The list is rebuilt on each read, so a change to Largeur or Hauteur moves the legs at
        /// once. Its order, the Y=0 row first and each row left to right, gives the Pied0..Pied3
        /// keys that Ecrire writes and Lire reads back by index. Reordering it would restore
        /// altitudes onto other legs.
        /// </summary>
        public override List<(IReglageVerins Reglage, double X, double Y)> Pieds => new List<(IReglageVerins, double, double)>
        {
            (ReglageVerinsBasGauche, 0, 0), (ReglageVerinsBasDroite, Largeur, 0),
            (ReglageVerinsHautGauche, 0, Hauteur), (ReglageVerinsHautDroite, Largeur, Hauteur)
        };
        /// <summary>
        /// Lists all eight frames, so that setCadreEntreeParDefaut can clear each of them.
        /// </summary>
        public override IEnumerable<ICadre> Cadres => new[] { CadreArriereEnPied, CadreAvantEnPied, CadreGaucheEnPied, CadreDroiteEnPied, CadreArriereEnTete, CadreAvantEnTete, CadreGaucheEnTete, CadreDroiteEnTete };
        protected override ICadre CadreEntreeParDefaut => CadreAvantEnPied;
    }

    public class Tourechaf6P : Tourechaf, ITourechaf6P
    {
        /// <summary>
        /// Two bays sit side by side and share the middle legs. With the defaults, the legs stand
        /// at x = 0, 1.5 and 3.
        /// </summary>
        public double LargeurGauche { get; set; } = 1.5;
        public double LargeurDroite { get; set; } = 1.5;
        public double Hauteur { get; set; } = 1.5;

        /// <summary>
        /// These are the two legs between the bays, at x = LargeurGauche.
        /// </summary>
        public IReglageVerins ReglageVerinsHautMilieu { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsBasMilieu { get; set; } = new ReglageVerins();

        /// <summary>
        /// There are sixteen frames: four sides at the foot and at the head, for each of the two
        /// bays (NiveauGauche and NiveauDroite).
        /// </summary>
        public ICadre NiveauGaucheCadreArriereEnPied { get; } = new Cadre();
        public ICadre NiveauGaucheCadreAvantEnPied { get; } = new Cadre();
        public ICadre NiveauGaucheCadreGaucheEnPied { get; } = new Cadre();
        public ICadre NiveauGaucheCadreDroiteEnPied { get; } = new Cadre();
        public ICadre NiveauGaucheCadreArriereEnTete { get; } = new Cadre();
        public ICadre NiveauGaucheCadreAvantEnTete { get; } = new Cadre();
        public ICadre NiveauGaucheCadreGaucheEnTete { get; } = new Cadre();
        public ICadre NiveauGaucheCadreDroiteEnTete { get; } = new Cadre();
        public ICadre NiveauDroiteCadreArriereEnPied { get; } = new Cadre();
        public ICadre NiveauDroiteCadreAvantEnPied { get; } = new Cadre();
        public ICadre NiveauDroiteCadreGaucheEnPied { get; } = new Cadre();
        public ICadre NiveauDroiteCadreDroiteEnPied { get; } = new Cadre();
        public ICadre NiveauDroiteCadreArriereEnTete { get; } = new Cadre();
        public ICadre NiveauDroiteCadreAvantEnTete { get; } = new Cadre();
        public ICadre NiveauDroiteCadreGaucheEnTete { get; } = new Cadre();
        public ICadre NiveauDroiteCadreDroiteEnTete { get; } = new Cadre();

        public override int NbPieds => 6;
        /// <summary>
        /// The x values add up the widths, so LargeurGauche 1.2 and LargeurDroite 1.8 put the legs
        /// at 0, 1.2 and 3.0. Leg i in this order is Pied{i} in Ecrire and Lire.
        /// </summary>
        public override List<(IReglageVerins Reglage, double X, double Y)> Pieds => new List<(IReglageVerins, double, double)>
        {
            (ReglageVerinsBasGauche, 0, 0), (ReglageVerinsBasMilieu, LargeurGauche, 0), (ReglageVerinsBasDroite, LargeurGauche + LargeurDroite, 0),
            (ReglageVerinsHautGauche, 0, Hauteur), (ReglageVerinsHautMilieu, LargeurGauche, Hauteur), (ReglageVerinsHautDroite, LargeurGauche + LargeurDroite, Hauteur)
        };
        /// <summary>
        /// All sixteen frames are grouped by bay, with the foot frames before the head frames in
        /// each bay.
        /// </summary>
        public override IEnumerable<ICadre> Cadres => new[]
        {
            NiveauGaucheCadreArriereEnPied, NiveauGaucheCadreAvantEnPied, NiveauGaucheCadreGaucheEnPied, NiveauGaucheCadreDroiteEnPied,
            NiveauGaucheCadreArriereEnTete, NiveauGaucheCadreAvantEnTete, NiveauGaucheCadreGaucheEnTete, NiveauGaucheCadreDroiteEnTete,
            NiveauDroiteCadreArriereEnPied, NiveauDroiteCadreAvantEnPied, NiveauDroiteCadreGaucheEnPied, NiveauDroiteCadreDroiteEnPied,
            NiveauDroiteCadreArriereEnTete, NiveauDroiteCadreAvantEnTete, NiveauDroiteCadreGaucheEnTete, NiveauDroiteCadreDroiteEnTete
        };
        protected override ICadre CadreEntreeParDefaut => NiveauGaucheCadreAvantEnPied;
    }

    /// <summary>
    /// The nine legs form a 3×3 grid: widths along X, and HauteurBas then HauteurHaut along Y.
    /// </summary>
    public class Tourechaf9P : Tourechaf, ITourechaf9P
    {
        public double LargeurGauche { get; set; } = 1.5;
        public double LargeurDroite { get; set; } = 1.5;
        public double HauteurHaut { get; set; } = 1.5;
        public double HauteurBas { get; set; } = 1.5;

        /// <summary>
        /// These are the five legs away from the corners; with the four inherited ones they make
        /// the nine in Pieds.
        /// </summary>
        public IReglageVerins ReglageVerinsHautMilieu { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsBasMilieu { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsMilieuGauche { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsMilieuMilieu { get; set; } = new ReglageVerins();
        public IReglageVerins ReglageVerinsMilieuDroite { get; set; } = new ReglageVerins();

        /// <summary>
        /// There are thirty-two frames: four sides at the foot and at the head, for each of the
        /// four bays.
        /// </summary>
        public ICadre NiveauAvantGaucheCadreArriereEnPied { get; } = new Cadre();
        public ICadre NiveauAvantGaucheCadreAvantEnPied { get; } = new Cadre();
        public ICadre NiveauAvantGaucheCadreGaucheEnPied { get; } = new Cadre();
        public ICadre NiveauAvantGaucheCadreDroiteEnPied { get; } = new Cadre();
        public ICadre NiveauAvantGaucheCadreArriereEnTete { get; } = new Cadre();
        public ICadre NiveauAvantGaucheCadreAvantEnTete { get; } = new Cadre();
        public ICadre NiveauAvantGaucheCadreGaucheEnTete { get; } = new Cadre();
        public ICadre NiveauAvantGaucheCadreDroiteEnTete { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreArriereEnPied { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreAvantEnPied { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreGaucheEnPied { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreDroiteEnPied { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreArriereEnTete { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreAvantEnTete { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreGaucheEnTete { get; } = new Cadre();
        public ICadre NiveauAvantDroiteCadreDroiteEnTete { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreArriereEnPied { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreAvantEnPied { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreGaucheEnPied { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreDroiteEnPied { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreArriereEnTete { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreAvantEnTete { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreGaucheEnTete { get; } = new Cadre();
        public ICadre NiveauArriereGaucheCadreDroiteEnTete { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreArriereEnPied { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreAvantEnPied { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreGaucheEnPied { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreDroiteEnPied { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreArriereEnTete { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreAvantEnTete { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreGaucheEnTete { get; } = new Cadre();
        public ICadre NiveauArriereDroiteCadreDroiteEnTete { get; } = new Cadre();

        public override int NbPieds => 9;
        public override List<(IReglageVerins Reglage, double X, double Y)> Pieds
        {
            get
            {
                // x1, x2, y1 and y2 are cumulative grid lines. For example, HauteurBas 1.0 and
                // HauteurHaut 2.0 put the rows at y = 0, 1.0 and 3.0.
                double x1 = LargeurGauche, x2 = LargeurGauche + LargeurDroite, y1 = HauteurBas, y2 = HauteurBas + HauteurHaut;
                // Rows run from Y=0 upward, each from left to right. This order fixes the
                // Pied0..Pied8 and Fourche0..Fourche8 keys that Ecrire and Lire use.
                return new List<(IReglageVerins, double, double)>
                {
                    (ReglageVerinsBasGauche, 0, 0), (ReglageVerinsBasMilieu, x1, 0), (ReglageVerinsBasDroite, x2, 0),
                    (ReglageVerinsMilieuGauche, 0, y1), (ReglageVerinsMilieuMilieu, x1, y1), (ReglageVerinsMilieuDroite, x2, y1),
                    (ReglageVerinsHautGauche, 0, y2), (ReglageVerinsHautMilieu, x1, y2), (ReglageVerinsHautDroite, x2, y2)
                };
            }
        }
        /// <summary>
        /// Lists every frame of the four bays, so a reset clears all thirty-two.
        /// </summary>
        public override IEnumerable<ICadre> Cadres => new[]
        {
            NiveauAvantGaucheCadreArriereEnPied, NiveauAvantGaucheCadreAvantEnPied, NiveauAvantGaucheCadreGaucheEnPied, NiveauAvantGaucheCadreDroiteEnPied,
            NiveauAvantGaucheCadreArriereEnTete, NiveauAvantGaucheCadreAvantEnTete, NiveauAvantGaucheCadreGaucheEnTete, NiveauAvantGaucheCadreDroiteEnTete,
            NiveauAvantDroiteCadreArriereEnPied, NiveauAvantDroiteCadreAvantEnPied, NiveauAvantDroiteCadreGaucheEnPied, NiveauAvantDroiteCadreDroiteEnPied,
            NiveauAvantDroiteCadreArriereEnTete, NiveauAvantDroiteCadreAvantEnTete, NiveauAvantDroiteCadreGaucheEnTete, NiveauAvantDroiteCadreDroiteEnTete,
            NiveauArriereGaucheCadreArriereEnPied, NiveauArriereGaucheCadreAvantEnPied, NiveauArriereGaucheCadreGaucheEnPied, NiveauArriereGaucheCadreDroiteEnPied,
            NiveauArriereGaucheCadreArriereEnTete, NiveauArriereGaucheCadreAvantEnTete, NiveauArriereGaucheCadreGaucheEnTete, NiveauArriereGaucheCadreDroiteEnTete,
            NiveauArriereDroiteCadreArriereEnPied, NiveauArriereDroiteCadreAvantEnPied, NiveauArriereDroiteCadreGaucheEnPied, NiveauArriereDroiteCadreDroiteEnPied,
            NiveauArriereDroiteCadreArriereEnTete, NiveauArriereDroiteCadreAvantEnTete, NiveauArriereDroiteCadreGaucheEnTete, NiveauArriereDroiteCadreDroiteEnTete
        };
        /// <summary>
        /// This is the front foot frame of the front-left bay, the first bay in Cadres.
        /// </summary>
        protected override ICadre CadreEntreeParDefaut => NiveauAvantGaucheCadreAvantEnPied;
    }
}
