using Noemi.Presentation.Calcul;
using Noemi.Utilitaires;
using System.Collections.Generic;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Data needed to fill a calculation note: project fields, loads, and per joist family the
    /// worst-case items and lists.
    /// </summary>
    public interface ICalculCEP
    {
        // Propriétés des Notes de calculs
        string Nom_entreprise { get; set; }
        string Nom_chantier { get; set; }
        string Ref_dossier { get; set; }
        string Ref_ouvrage { get; set; }
        string Num_NdC { get; set; }
        string Nom_Fichier { get; set; }
        string ImgCoffragePath { get; }

        // Charge und propriétés du CRP
        Charge InfoCharge { get; }
        string StrPoidsCoffrage { get; }
        CP InfoCP { get; }

        /// <summary>
        /// Secondary joist with the highest bending moment; the next three give the worst shear,
        /// reaction and deflection.
        /// </summary>
        PoutrelleMat GetPS_MedMax { get; }
        PoutrelleMat GetPS_VedMax { get; }
        PoutrelleMat GetPS_RedMax { get; }
        PoutrelleMat GetPS_FMax { get; }

        List<PoutrelleMat> ListPS { get; }

        // Détails de calculs
        List<PoutrelleMat> ListPS_Deta { get; }

        /// <summary>
        /// Same set of worst cases for primary joists.
        /// </summary>
        PoutrelleMat GetPP_MedMax { get; }
        PoutrelleMat GetPP_VedMax { get; }
        PoutrelleMat GetPP_RedMax { get; }
        PoutrelleMat GetPP_FMax { get; }

        List<PoutrelleMat> ListPP { get; }
        List<PoutrelleMat> ListPP_Deta { get; }

        /// <summary>
        /// Same set of worst cases for the third joist family, PSF.
        /// </summary>
        PoutrelleMat GetPSF_MedMax { get; }
        PoutrelleMat GetPSF_VedMax { get; }
        PoutrelleMat GetPSF_RedMax { get; }
        PoutrelleMat GetPSF_FMax { get; }

        List<PoutrelleMat> ListPSF { get; }
        List<PoutrelleMat> ListPSF_Deta { get; }

        // Ce poteau est le poteau avec le taux de travail le plus haut
        Tour GetPoteauMax { get; }

        // Liste contenant les tours qui sont verifiés
        List<Tour> ListPoteaux { get; }
        /// <summary>
        /// Detailed variant of the verified tower list, used for the calculation details.
        /// </summary>
        List<Tour> ListPoteaux_Deta { get; }

        // Liste des elements non verifiables (tube compresseur par exemple)
        List<IElementNonVerif> ListNonVerif { get; }

        /// <summary>
        /// True when every checked element passes.
        /// </summary>
        bool GlobalVerif { get; }
    }
}
