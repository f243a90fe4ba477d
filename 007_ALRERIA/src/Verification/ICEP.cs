/*
 * Joins the load inputs of ICharge and the thickness settings of ICP with change notification and
 * IDataErrorInfo, so a WPF view can bind and validate them. It exposes three groups of checks, PS,
 * PP and PSF, each as a list and as six single entries suffixed Q, P, Med, Ved, F and Red, plus
 * tower checks in VT and entries in NonVerif. Methods select elements, run Calculer and produce
 * NoteDeCalcul.
 */
using System.ComponentModel;

namespace ALRERIA.Verification
{
    public interface ICEP : ICharge, ICP, INotifyPropertyChanged, IDataErrorInfo
    {
        int TotalSel { get; }
        int TotalCalcul { get; }

        ITypeTour SelectedTypeTour { get; set; }

        IVerifPoutrelles PS_Q { get; }
        IVerifPoutrelles PS_P { get; }
        IVerifPoutrelles PS_Med { get; }
        IVerifPoutrelles PS_Ved { get; }
        IVerifPoutrelles PS_F { get; }
        IVerifPoutrelles PS_Red { get; }
        IVerifPoutrelles PP_Q { get; }
        IVerifPoutrelles PP_P { get; }
        IVerifPoutrelles PP_Med { get; }
        IVerifPoutrelles PP_Ved { get; }
        IVerifPoutrelles PP_F { get; }
        IVerifPoutrelles PP_Red { get; }
        IVerifPoutrelles PSF_Q { get; }
        IVerifPoutrelles PSF_P { get; }
        IVerifPoutrelles PSF_Med { get; }
        IVerifPoutrelles PSF_Ved { get; }
        IVerifPoutrelles PSF_F { get; }
        IVerifPoutrelles PSF_Red { get; }

        IVerifTour VerifTour { get; }

        System.Collections.Generic.List<IVerifPoutrelles> PS { get; }
        System.Collections.Generic.List<IVerifPoutrelles> PP { get; }
        System.Collections.Generic.List<IVerifPoutrelles> PSF { get; }
        System.Collections.Generic.List<IVerifTour> VT { get; }
        System.Collections.Generic.List<INonVerif> NonVerif { get; }

        IVerifPoutrelles P_Sel { get; }
        bool CalculValid { get; }
        string CalculValidColor { get; }

        void Selectionner();

        void SelectionnerCasDetailler();
        /// <summary>
        /// Element ids are long values, as are the single ids taken by SelectionnerDansRevit and
        /// AffichageResultat.
        /// </summary>
        void SelectionnerCasDetailler2(System.Collections.Generic.List<long> ids);

        void ClearCasDetailler();

        void SelectionnerDansRevit(long ids);

        void AffichageResultat(long id);

        void Calculer();

        void NoteDeCalcul();

        void AppliquerFiltre(string value);
    }
}
