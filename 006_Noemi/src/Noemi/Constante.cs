/*
 * Holds two sets of company constants and, for each societe_* property, picks one set by comparing
 * societe with EE_progfiles; any value other than EE_progfiles gives the MI set. Paths are built
 * on demand from noemiPath and appDataPath. Those stay empty until one of the initConstante
 * overloads runs, so path properties read earlier start with a bare backslash. The Bloc* arrays
 * are lookup tables of part codes indexed by length slot. The property and path values are
 * recomputed on each access, so a change to societe takes effect at once.
 */
namespace Noemi {
    using Noemi.Utilitaires;
    using System;
    using System.IO;

    public static class Constante {
        private const string EE_nom = "TELTARIX";
        private const string EE_nomComplet = "TELTARIX Echafaudages";
        private const string EE_progfiles = "EE";
        private const string EE_nomNoemiV1 = "ENT";

        private const string EE_support = "noemi@teltarix-echafaudages.example";
        private const string EE_web = "www.teltarix-echafaudages.example";
        private const string EE_web_en = "www.teltarix-echafaudages.example/en/";

        private const string EE_app = "NOEMI EE";
        private const string EE_app3D = "NOEMI BIM";
        private const string EE_extension = ".ent";

        private const string EE_LogoPath = @"EE\logo_Teltarix.png";

        /// <summary>
        /// Defaults to the EE code. The two-argument initConstante overwrites it; the one-argument
        /// overload leaves it as it is.
        /// </summary>
        public static string societe = Constante.EE_progfiles;
        private const string MI_nom = "ALTRA";
        private const string MI_nomComplet = "ALTRA";
        private const string MI_progfiles = "MILLS";
        private const string MI_nomNoemiV1 = "MILLS";

        private const string MI_support = "noemi@altra.example";
        private const string MI_web = "www.altra.example";
        private const string MI_web_en = "www.altra.example/en/";

        private const string MI_app = "NOEMI ALTRA";
        private const string MI_app3D = "NOEMI BIM";
        private const string MI_extension = ".mls";

        private const string MI_LogoPath = @"MI\logo_MI.png";
        public static string logoPath;

        /// <summary>
        /// Only societe_app3DVersion reads this, and only on the EE branch (its Version3D); the MI
        /// branch uses txtVersion instead.
        /// </summary>
        public static NoemiVersion noemiVersion;

        public static string societe_nom {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_nom : Constante.MI_nom; }
        }

        public static string societe_nomComplet {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_nomComplet : Constante.MI_nomComplet; }
        }

        public static string societe_progfiles {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_progfiles : Constante.MI_progfiles; }
        }

        public static string societe_nomNoemiV1 {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_nomNoemiV1 : Constante.MI_nomNoemiV1; }
        }

        public static string societe_support {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_support : MI_support; }
        }

        public static string societe_web {
            get {
                // The English culture selects the /en/ address for either company. Every other
                // culture gets the default address.
                if (Culture.CurrentIsEN()) { return Constante.societe == Constante.EE_progfiles ? Constante.EE_web_en : MI_web_en; } else { return Constante.societe == Constante.EE_progfiles ? Constante.EE_web : MI_web; }
            }
        }

        public static string societe_app {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_app : Constante.MI_app; }
        }

        public static string societe_app3D {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_app3D : Constante.MI_app3D; }
        }

        public static string txtVersion = "2020";

        public static string societe_app3DVersion {
            // EE yields EE_app3D, a space, then noemiVersion.Version3D. MI yields MI_app3D, a
            // space, then txtVersion, so with the default txtVersion the MI text ends in " 2020".
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_app3D + " " + noemiVersion.Version3D : Constante.MI_app3D + " " + Constante.txtVersion; }
        }

        public static string societe_extension {
            get { return Constante.societe == Constante.EE_progfiles ? Constante.EE_extension : Constante.MI_extension; }
        }

        public static string societe_extension_exportRevit {
            // Both export extensions append one letter to the company extension: the EE extension
            // .ent gives .entr here and .ents for societe_extension_exportSkp.
            get { return Constante.societe_extension + "r"; }
        }
        public static string societe_extension_exportSkp {
            get { return Constante.societe_extension + "s"; }
        }

        public static string societe_logo {
            // The company part is itself a relative path with a subfolder, so the result is
            // noemiPath\Resources\ followed by that subfolder and the png name.
            get { return CheminResource + @"\" + (Constante.societe == Constante.EE_progfiles ? Constante.EE_LogoPath : Constante.MI_LogoPath); }
        }

        /// <summary>
        /// Host of the licence web pages (add or remove a licence in the browser); a setting of
        /// the program's .config can point it elsewhere.
        /// </summary>
        public static string urlNoemiServeur {
            get {
                // The AppSettings indexer returns null when the key is absent, and ?? then
                // supplies the built-in host. The config is read again on each access.
                return System.Configuration.ConfigurationManager.AppSettings["urlNoemiServeur"] ?? "noemireg.example";
            }
        }

        public static string Maj2PathWeb {
            get {
                // Same pattern as urlNoemiServeur: the built-in address applies only when the key
                // is missing from appSettings.
                return System.Configuration.ConfigurationManager.AppSettings["Maj2PathWeb"] ?? "https://noemimaj.updates.example/maj2/";
            }
        }

        public static string communAppDataPath {
            get {
                // This result ends with a separator, while noemiAppDataPath does not and adds the
                // company folder. Callers that append file names must allow for the difference.
                return appDataPath + "\\Noemi\\";
            }
        }

        public static string noemiAppDataPath {
            get {
                return appDataPath + @"\Noemi\" + Constante.societe_progfiles;
            }
        }

        public static string CheminResource {
            get {
                // Depends on noemiPath, so before initConstante this is just "\Resources".
                return noemiPath + @"\" + "Resources";
            }
        }

        /// <summary>
        /// These three are set only by initConstante; every path property above depends on them.
        /// </summary>
        public static string noemiPath = "";

        public static string tempPath = "";
        public static string appDataPath = "";

        public static string message_plancher_montage = "Aucun plancher à prévoir";

        public static string CheminBase {
            get {
                return noemiPath + @"\" + Constante.societe_progfiles;
            }
        }
        public static string CheminNotesVersion {
            get {
                return CheminBase + @"\Notes de version.pdf";
            }
        }
        public static string CheminLicence {
            get {
                // BR is tested before EN, so a culture that answers both checks gets the BR
                // licence page; any other culture gets the French page.
                if (Culture.CurrentIsBR()) {
                    return CheminBase + @"\Licence-BR.html";
                } else if (Culture.CurrentIsEN()) {
                    return CheminBase + @"\Licence-EN.html";
                } else {
                    return CheminBase + @"\Licence.html";
                }
            }
        }
        public static string CheminCommandeContratLicence {
            get {
                // Only BR has its own order form. English and every other culture fall back to the
                // default document.
                if (Culture.CurrentIsBR()) {
                    return CheminBase + @"\BON DE COMMANDE + CONTRAT DE VENTE DE LICENCE NOEMI-BR.docx";
                } else {
                    return CheminBase + @"\BON DE COMMANDE + CONTRAT DE VENTE DE LICENCE NOEMI.docx";
                }
            }
        }

        //----------------BRESIL---------------
        public static string mailBR = "noemi@teltarix-br.example";
        //-----BLOC - rangement des pieces

        public static string[] BlocDiago = new string[] { "d35200", "d50200", "d70200", "d100200", "d150200", "d180200", "d200200", "d250200", "d300200" };
        /// <summary>
        /// The Belrirel tables hold 7 entries against 9 in the plain tables; an empty string marks a
        /// length with no part, so one index cannot serve both families.
        /// </summary>
        public static string[] BlocDiagoBelrirel = new string[] { "", "ad065200", "ad100200", "ad150200", "ad200200", "ad250200", "ad300200" };
        /// <summary>
        /// Plain tables have 9 slots that line up with longueurMoise, e.g. slot 4 holds "pl150" for
        /// length "150". The Belrirel tables use their own 7-slot layout.
        /// </summary>
        public static string[] BlocPlinthe = new string[] { "pl35", "pl50", "pl70", "pl100", "pl150", "pl180", "pl200", "pl250", "pl300" };
        public static string[] BlocPlintheBelrirel = new string[] { "", "pla065", "pla100", "pla150", "pla200", "pla250", "pla300" };
        public static string[] BlocMoise = new string[] { "lc35", "lc50", "lc70", "lc100", "lc150", "lc180", "lc200", "lc250", "lc300" };
        public static string[] BlocMoiseBelrirel = new string[] { "l035", "l065", "l100", "l150", "l200", "l250", "l300" };
        /// <summary>
        /// Follows the 9-slot longueurMoise layout, with empty strings where no part exists. Only
        /// slots 4, 6, 7 and 8 (150, 200, 250, 300) are filled, matching longueurMoiseR.
        /// </summary>
        public static string[] BlocMoiseR = new string[] { "", "", "", "", "lcr150", "", "lcr200", "lcr250", "lcr300" };
        public static string[] BlocMoiseRBelrirel = new string[] { "", "", "", "lr150", "lr200", "lr250", "lr300" };
        /// <summary>
        /// The plain upright table has 4 entries, the Belrirel one 5. The SG table mirrors the
        /// Belrirel entries slot for slot, with a suffix.
        /// </summary>
        public static string[] BlocMontant = new string[] { "25m50", "25m100", "25m200", "25m300" };
        public static string[] BlocMontantBelrirel = new string[] { "ap050", "ap100", "ap150", "ap200", "ap300" };
        public static string[] BlocMontantSGBelrirel = new string[] { "ap050sg", "ap100sg", "ap150sg", "ap200sg", "ap300sg" };

        public static string[] longueurMoise = new string[] { "35", "50", "70", "100", "150", "180", "200", "250", "300" };
        /// <summary>
        /// Lists only the lengths that have an entry in BlocMoiseR, in the same order as its
        /// non-empty slots.
        /// </summary>
        public static string[] longueurMoiseR = new string[] { "150", "200", "250", "300" };

        public static string[] BlocGcMdsBelrirel = new string[] { "", "agcmds065", "agcmds100", "agcmds150", "agcmds200", "agcmds250", "agcmds300" };

        /// <summary>
        /// Same 9-slot layout as longueurMoise; slots for 35, 50 and 180 are empty, as in
        /// BlocGcSecu below.
        /// </summary>
        public static string[] BlocGcMds = new string[] { "", "", "GCMDS70", "GCMDS100", "GCMDS150", "", "GCMDS200", "GCMDS250", "GCMDS300" };

        public static string[] BlocGcSecu = new string[] { "", "", "gcme70", "gcme100", "Pgcs150", "", "Pgcs200", "Pgcs250", "Pgcs300" };

        public static int LastCodeDXF = 0;

        //** initConstante**//
        //Définniton des chemins du dossier des ressources et des fichiers temporaires**//
        public static void initConstante(string noemiPath) {
            // This overload keeps the current societe, which defaults to the EE code.
            Constante.noemiPath = noemiPath;

            // If LOCALAPPDATA is not set, GetEnvironmentVariable returns null and Path.Combine
            // throws ArgumentNullException.
            tempPath = Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), @"Temp");
            appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        }

        public static void initConstante(string noemiPath, string societe) {
            // societe must be set before any societe_* property or company-dependent path is read;
            // otherwise those return the previous company's values.
            Constante.societe = societe;
            Constante.noemiPath = noemiPath;

            tempPath = Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), @"Temp");
            appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        }

        public const int cmLongueuerMailleDefaut = 250;
        public const int cmHauteurMailleDefaut = 200;

        public const string Rac2Boulons = "TORT2B4049";
        public const string Rac4Boulons = "TORT4049";
        public const string ChevilleAmarrage = "AnneauAncCrab";
        public const string DemiMoiseAmerrage = "demi-moise50";
        public const float ep_CP = 0.018f;
        public const float ep_Madrier = 0.07f;
        public const float ep_Camarteau = 0.14f;
        public const float DemiDiametreTube = 2.415f;
        public const float DistanceStructureFacadeMax = 20f;
    }
}
