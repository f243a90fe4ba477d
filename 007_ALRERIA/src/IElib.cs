/*
 * Declares bindable state for a form: ListePasserelles with the chosen Passerelle, two double
 * lengths, groups of flags, and read-only TitreTalsavik, FaceSortie and NbModules.
 */
using System.Collections.Generic;

namespace ALRERIA
{
    public interface IElib
    {
        List<string> ListePasserelles { get; set; }

        string TitreTalsavik { get; }

        double HauteurSortie { get; set; }

        /// <summary>
        /// Four flags, one per letter N, S, E and O; nothing in the interface makes them exclusive.
        /// </summary>
        bool OrientasionSortieN { get; set; }
        bool OrientasionSortieS { get; set; }
        bool OrientasionSortieE { get; set; }
        bool OrientasionSortieO { get; set; }

        string Passerelle { get; set; }

        string FaceSortie { get; } 

        bool EntreeA { get; set; }
        bool EntreeB { get; set; }

        int NbModules { get; }

        bool NbModulesAmarrages2 { get; set; }
        bool NbModulesAmarrages3 { get; set; }

        double LongeurAmarrages { get; set; }

        bool OrientasionAmarragesN { get; set; }
        bool OrientasionAmarragesS { get; set; }
        bool OrientasionAmarragesE { get; set; }
        bool OrientasionAmarragesO { get; set; }
    }
}
