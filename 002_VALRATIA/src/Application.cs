using System;
using System.IO;
using Autodesk.Revit.ApplicationServices;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.UI;
using ALRERIA.Resources.Langs;
using ALRERIA.ViewModels.Bibliotheque;
using ALRERIA.ViewModels.DescenteDeCharges;
using ALRERIA.Views.Bibliotheque;
using ALRERIA.Views.DescenteDeCharges;
using ALRERIA.ViewModels.TourechafIsolee;
using ALRERIA.Views.TourechafIsolee;
using Noemi.Metier.Implemente.TourechafIsolee;
using Noemi;
using Noemi.Utilitaires;
using VALRATIA.Bibliotheque;
using VALRATIA.DescenteDeCharges;
using VALRATIA.FamilyEdit;
using VALRATIA.Talsavik;
using VALRATIA.TourechafIsolee;
using VALRATIA.Verification;
using ALRERIA.Verification;

namespace VALRATIA
{
    /// <summary>
    /// The add-in's application, named by the .addin manifest: at start-up it builds the NOEMI
    /// ribbon tab, creates the external events the panes and commands raise and, once Revit is
    /// initialised, the library and load-calculation dockable panes. Commands reach it through
    /// thisApp.
    /// </summary>
    public class Application : IExternalApplication
    {
        public static Application thisApp;

        public const string TabName = "NOEMI";
        public static readonly DockablePaneId BibPaneId = new DockablePaneId(new Guid("5C1B7E2A-3D4F-4B8E-9A61-0F2D7C9E4B13"));
        public static readonly DockablePaneId DDCPaneId = new DockablePaneId(new Guid("A7E3C9D1-6B2F-4E58-8C14-93D0B5F2A6E7"));
        public static readonly DockablePaneId TourechafPaneId = new DockablePaneId(new Guid("3D8F2B61-9C4E-4A07-B5D2-7E1A6C0F9B48"));
        public static readonly DockablePaneId VerifCalculPaneId = new DockablePaneId(new Guid("8E4A1C73-2F5B-4D96-A0E8-6B3C9D2F7A15"));
        public static readonly DockablePaneId VerifResultatPaneId = new DockablePaneId(new Guid("C2B7E9F4-5A1D-4E83-9F60-1D8A4B7C3E26"));

        public GestionSCU gestionSCU;
        public GestionBibliotheque gestionBib;
        public FonctionK fonctionK;
        public GestionDescenteDeCharges gestionDescenteDeCharges;
        public PageInsertionGeneralViewModel pageInsertionGeneralViewModel;

        public InsertionExternalEvent insertionExternalEventHandler;
        public ExternalEvent insertionExternalEvent;
        public InsertPartsExternalEvent insertPartsExternalEventHandler;
        public ExternalEvent insertPartsExternalEvent;
        public DeleteAndInsertPartsExternalEvent deleteAndInsertPartsHandler;
        public ExternalEvent deleteAndInsertPartsEvent;
        public GestionListeExternalEvent gestionListeExternalEventHandler;
        public ExternalEvent gestionListeExternalEvent;
        // The isolated tower: its FamilyEdit events and its pane's configuration.
        internal InsertPartsIntoFamilyExternalEvent insertPartsIntoFamilyHandler;
        public ExternalEvent insertPartsIntoFamilyEvent;
        internal InsertPartsIntoFamilyLocationExternalEvent insertPartsIntoFamilyLocationHandler;
        public ExternalEvent insertPartsIntoFamilyLocationEvent;
        public InsertPartsIntoListFamilyExternalEvent insertPartsIntoListFamilyHandler;
        public ExternalEvent insertPartsIntoListFamilyEvent;
        public ConfigurationTourechafIsolee configurationTourechaf;
        public PageTourechafViewModel pageTourechafViewModel;
        private Elib elib, elibMini;
        public VerificationCEP verificationCEP;

        public Result OnStartup(UIControlledApplication application)
        {
            thisApp = this;

            // Les chemins de NOEMI (bases, fichiers temporaires) sont ceux de l'installation.
            string noemiPath = S_WinReg.Instance.getSocieteReg("Path");
            if (!string.IsNullOrEmpty(noemiPath))
            {
                Constante.initConstante(noemiPath);
            }

            insertionExternalEventHandler = new InsertionExternalEvent();
            insertionExternalEvent = ExternalEvent.Create(insertionExternalEventHandler);
            insertPartsExternalEventHandler = new InsertPartsExternalEvent();
            insertPartsExternalEvent = ExternalEvent.Create(insertPartsExternalEventHandler);
            deleteAndInsertPartsHandler = new DeleteAndInsertPartsExternalEvent();
            deleteAndInsertPartsEvent = ExternalEvent.Create(deleteAndInsertPartsHandler);
            gestionListeExternalEventHandler = new GestionListeExternalEvent();
            gestionListeExternalEvent = ExternalEvent.Create(gestionListeExternalEventHandler);
            insertPartsIntoFamilyHandler = new InsertPartsIntoFamilyExternalEvent();
            insertPartsIntoFamilyEvent = ExternalEvent.Create(insertPartsIntoFamilyHandler);
            insertPartsIntoFamilyLocationHandler = new InsertPartsIntoFamilyLocationExternalEvent();
            insertPartsIntoFamilyLocationEvent = ExternalEvent.Create(insertPartsIntoFamilyLocationHandler);
            insertPartsIntoListFamilyHandler = new InsertPartsIntoListFamilyExternalEvent();
            insertPartsIntoListFamilyEvent = ExternalEvent.Create(insertPartsIntoListFamilyHandler);
            // The tower pane's queued work (the copy of a tower's properties) runs when Revit is idle.
            application.Idling += (sender, e) => pageTourechafViewModel?.IdlingEvents();

            // The library needs a UIApplication, which Revit gives once it is initialised.
            application.ControlledApplication.ApplicationInitialized += OnApplicationInitialized;

            CreateRibbon(application);
            return Result.Succeeded;
        }

        public Result OnShutdown(UIControlledApplication application)
        {
            application.ControlledApplication.ApplicationInitialized -= OnApplicationInitialized;
            return Result.Succeeded;
        }

        private void OnApplicationInitialized(object sender, ApplicationInitializedEventArgs e)
        {
            UIApplication uiApplication = new UIApplication(sender as Autodesk.Revit.ApplicationServices.Application);
            CreateLibrary(uiApplication);
            CreatePanes(uiApplication);
        }

        /// <summary>The user coordinate system, the library read from its folder, the quick insertion.</summary>
        public void CreateLibrary(UIApplication uiApplication)
        {
            gestionSCU = new GestionSCU(uiApplication);
            gestionBib = new GestionBibliotheque(uiApplication, gestionSCU.scu);
            fonctionK = new FonctionK(uiApplication, gestionSCU.scu);
            configurationTourechaf = new ConfigurationTourechafIsolee(uiApplication);
        }

        /// <summary>The library pane (insertion pages), the load-calculation pane, the isolated tower's pane and the verification panes.</summary>
        public void CreatePanes(UIApplication uiApplication)
        {
            pageInsertionGeneralViewModel = new PageInsertionGeneralViewModel(gestionSCU, gestionBib, fonctionK, true);
            var pageBib = new PageInsertionGeneral(pageInsertionGeneralViewModel);
            uiApplication.RegisterDockablePane(BibPaneId, Lang.RibBibTxt, new PaneProvider(pageBib));

            gestionDescenteDeCharges = new GestionDescenteDeCharges(uiApplication);
            var pageDDC = new PageDescenteDeCharges(new PageDescenteDeChargesVueModel(gestionDescenteDeCharges));
            uiApplication.RegisterDockablePane(DDCPaneId, Lang.RibDescenteChargeTxt, new PaneProvider(pageDDC));

            pageTourechafViewModel = new PageTourechafViewModel(configurationTourechaf);
            uiApplication.RegisterDockablePane(TourechafPaneId, Lang.RibTourechafTt, new PaneProvider(new PageTourechaf(pageTourechafViewModel)));

            verificationCEP = new VerificationCEP(uiApplication);
            uiApplication.RegisterDockablePane(VerifCalculPaneId, Lang.FM_VerifCalcul_Titre, new PaneProvider(new PageTabVerifCalcul(verificationCEP)));
            uiApplication.RegisterDockablePane(VerifResultatPaneId, Lang.FM_VerifResultat_Titre, new PaneProvider(new PageTabVerifResult(verificationCEP)));
        }

        private static void CreateRibbon(UIControlledApplication application)
        {
            application.CreateRibbonTab(TabName);

            RibbonPanel structures = application.CreateRibbonPanel(TabName, Lang.RibPanelStructure);
            structures.AddItem(UIUtils.CreatePushButton<TecVol2Command>("TecVol2", UIUtils.GetImageNameDef<TecVol2Command>()));
            structures.AddItem(UIUtils.CreatePushButton<CalculCEP2Command>("CalculCEP2", UIUtils.GetImageNameDef<CalculCEP2Command>()));
            structures.AddItem(UIUtils.CreatePushButton<AlsazoCommand>("Alsazo", UIUtils.GetImageNameDef<AlsazoCommand>()));
            structures.AddItem(UIUtils.CreatePushButton<HelicrabCommand>("Helicrab", UIUtils.GetImageNameDef<HelicrabCommand>()));
            structures.AddItem(UIUtils.CreatePushButton<ImportCommand>("Import", UIUtils.GetImageNameDef<ImportCommand>()));
            structures.AddItem(UIUtils.CreatePushButton<DescenteDeChargesCommand>("DescenteCharge", UIUtils.GetImageNameDef<DescenteDeChargesCommand>()));
            structures.AddItem(UIUtils.CreatePushButton<TourechafCommand>("Tourechaf", UIUtils.GetImageNameDef<TourechafCommand>()));
            structures.AddItem(UIUtils.CreatePushButton<TalsavikCommand>("Talsavik", UIUtils.GetImageNameDef<TalsavikCommand>()));
            structures.AddItem(UIUtils.CreatePushButton<TalsavikMiniCommand>("TalsavikMini", UIUtils.GetImageNameDef<TalsavikMiniCommand>()));
            structures.AddItem(UIUtils.CreatePushButton<VerificationCommand>("Verification", UIUtils.GetImageNameDef<VerificationCommand>()));

            RibbonPanel noemi = application.CreateRibbonPanel(TabName, Lang.RibPanelNom);
            noemi.AddItem(UIUtils.CreatePushButton<NoemiAddViewFiltersCommand, GraphicalViewOnlyAvailability>("NoemiAddViewFilters", UIUtils.GetImageNameDef<NoemiAddViewFiltersCommand>()));
            noemi.AddItem(UIUtils.CreatePushButton<NoemiRmViewFiltersCommand, GraphicalViewOnlyAvailability>("NoemiRmViewFilters", UIUtils.GetImageNameDef<NoemiRmViewFiltersCommand>()));
            noemi.AddItem(UIUtils.CreatePushButton<NoemiParamFiltersCommand>("NoemiParamFilters", UIUtils.GetImageNameDef<NoemiParamFiltersCommand>()));
            noemi.AddItem(UIUtils.CreatePushButton<NoemiSelectPhaseCommand>("NoemiSelectPhase", UIUtils.GetImageNameDef<NoemiSelectPhaseCommand>()));
            noemi.AddItem(UIUtils.CreatePushButton<NoemiNomSelectionCommand>("NoemiNomSelection", UIUtils.GetImageNameDef<NoemiNomSelectionCommand>()));
            noemi.AddItem(UIUtils.CreatePushButton<NoemiSyncSelectionCommand>("NoemiSyncSelection", UIUtils.GetImageNameDef<NoemiSyncSelectionCommand>()));
            noemi.AddItem(UIUtils.CreatePushButton<NoemiRSACommand, ProjectOnlyAvailability>("NoemiRSA", UIUtils.GetImageNameDef<NoemiRSACommand>()));

            RibbonPanel snaps = application.CreateRibbonPanel(TabName, Lang.RibPanelSnap);
            snaps.AddItem(UIUtils.CreatePushButton<BibCommand>("Bib", UIUtils.GetImageNameDef<BibCommand>()));
            snaps.AddItem(UIUtils.CreatePushButton<FonctionKexternalCommand>("CommandK", UIUtils.GetImageNameDef<FonctionKexternalCommand>()));
            snaps.AddItem(UIUtils.CreatePushButton<SCUCommand>("SCU", UIUtils.GetImageNameDef<SCUCommand>()));
            snaps.AddItem(UIUtils.CreatePushButton<BRMCommand>("Brm", UIUtils.GetImageNameDef<BRMCommand>()));
            snaps.AddItem(UIUtils.CreatePushButton<MjbCommand>("Mjb", UIUtils.GetImageNameDef<MjbCommand>()));
            snaps.AddItem(UIUtils.CreatePushButton<SymetrieCommand>("Symetrie", UIUtils.GetImageNameDef<SymetrieCommand>()));
            snaps.AddItem(UIUtils.CreatePushButton<MirrorDiagonalsCommand>("MirrorDiagonals", UIUtils.GetImageNameDef<MirrorDiagonalsCommand>()));
            snaps.AddItem(UIUtils.CreatePushButton<FiltreSelectionCommand>("FiltreSelection", UIUtils.GetImageNameDef<FiltreSelectionCommand>()));
        }

        public bool WindowBibIsShown(UIApplication uiApplication)
        {
            return uiApplication.GetDockablePane(BibPaneId).IsShown();
        }

        public void SetWindowBibVisibility(UIApplication uiApplication, bool visible)
        {
            SetVisibility(uiApplication.GetDockablePane(BibPaneId), visible);
        }

        public bool WindowIsDDCShown(UIApplication uiApplication)
        {
            return uiApplication.GetDockablePane(DDCPaneId).IsShown();
        }

        public void SetWindowDDCVisibility(UIApplication uiApplication, bool visible)
        {
            SetVisibility(uiApplication.GetDockablePane(DDCPaneId), visible);
        }

        /// <summary>The stair tower's settings, kept from one opening to the next.</summary>
        public Elib GetElib(bool mini)
        {
            if (mini)
                return elibMini ?? (elibMini = new Elib(true));
            return elib ?? (elib = new Elib(false));
        }

        /// <summary>Shows FM_Elib modally; true when the user validates.</summary>
        public bool? ShowElib(Elib settings)
        {
            return new ALRERIA.FM_Elib(settings).ShowDialog();
        }

        private static void SetVisibility(DockablePane pane, bool visible)
        {
            if (visible)
            {
                pane.Show();
            }
            else
            {
                pane.Hide();
            }
        }

        /// <summary>Hands a page to Revit as a dockable pane, docked on the right.</summary>
        private class PaneProvider : IDockablePaneProvider
        {
            private readonly System.Windows.FrameworkElement page;

            public PaneProvider(System.Windows.FrameworkElement page)
            {
                this.page = page;
            }

            public void SetupDockablePane(DockablePaneProviderData data)
            {
                data.FrameworkElement = page;
                data.InitialState = new DockablePaneState { DockPosition = DockPosition.Right };
                data.VisibleByDefault = false;
            }
        }
    }
}
