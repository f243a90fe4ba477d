using System.Collections.Generic;

namespace Noemi.Metier.Interfaces.TourechafIsolee
{
    /// <summary>
    /// The isolated tower being configured, as the pages of the tower window see it: the current
    /// tower (4, 6 or 9 legs), the jack catalogues, the display options, the updates that keep the
    /// levels and jack settings consistent, and the actions sent to the host (copy the properties
    /// of a placed tower, apply the configuration, work queued for the host's idle time).
    /// </summary>
    public interface IConfigurationTourechafIsolee
    {
        ITourechaf Tourechaf { get; }

        List<IVerin> BibVerinPied { get; }
        List<IVerin> BibVerinTete { get; }

        bool IsAltimetrie { get; set; }
        bool IsDecalage { get; set; }
        bool IsPointOrigine { get; set; }
        bool IsPointTopo { get; set; }

        void SelectionneeTour4Pieds(bool init);
        void SelectionneeTour6Pieds();
        void SelectionneeTour9Pieds();

        void majAltitudeFondDeFourche();
        void majReglageVerinFondDeFourche();
        void majReglageVerinImplantation();
        void majHauteur(bool modif);
        void majHauteurVerin(bool init);

        void CopierPropriete();
        void Appliquer();
        void IdlingEvents();
    }
}
