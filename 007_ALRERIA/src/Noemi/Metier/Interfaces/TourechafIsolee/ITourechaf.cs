namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// What every isolated tower (4, 6 or 9 legs) shares: its levels and heights in metres, the
    /// selected jacks, the jack settings at the four corners, and the reset of its entry frames.
    /// </summary>
    public interface ITourechaf
    {
        double NiveauImplantation { get; set; }
        double NiveauFondDeFourcheGeneral { get; set; }
        double AraseInfDalle { get; set; }
        double HauteurTour { get; set; }
        double HauteurCoffrage { get; set; }
        double DernierPlancher { get; set; }
        double DernierPlancherMin { get; }
        double DernierPlancherMax { get; }
        TypeStructure TypeStructureSelectionnee { get; }

        IVerin VerinPiedSelectionne { get; set; }
        IVerin VerinTeteSelectionne { get; set; }

        IReglageVerins ReglageVerinsHautGauche { get; set; }
        IReglageVerins ReglageVerinsHautDroite { get; set; }
        IReglageVerins ReglageVerinsBasGauche { get; set; }
        IReglageVerins ReglageVerinsBasDroite { get; set; }

        void setCadreEntreeParDefaut();
    }
}
