/*
 * Holds the settings of the two company setups, shared file paths, part codes and fixed sizes as
 * static members that any code can read. The societe field picks the setup: each societe_* getter
 * compares it with EE_progfiles and returns the EE value on a match, else the MI value. The path
 * getters build strings on noemiPath and appDataPath. Those stay empty until initConstante runs,
 * so it must be called at startup before any path is read.
 */
using Noemi.Metier;
using System;
using System.IO;
using System.Media;

namespace Noemi
{
    /// <summary>
    /// Elements de definition des constantes du systeme Noemi
    /// </summary>
    public static class Constante
    {
        #region EE
        /// <summary>
        /// Each EE constant has an MI twin of the same suffix below, and the getters choose between
        /// each pair, so a new setting needs both a constant here and one in the MI region.
        /// </summary>
        private const string EE_nom = "FABRIKAM";
        private const string EE_nomComplet = "FABRIKAM Montage";
        private const string EE_progfiles = "EE";
        private const string EE_nomNoemiV1 = "ENT";
        private const string EE_support = "support@fabrikam.example";

        private const string EE_web = "www.fabrikam.example";

        private const string EE_web_en = "www.fabrikam.example/en/";
        // Nom affiché dans les navigateurs web (chrome, FF...)
        private const string EE_app = "NOEMI EE";
        private const string EE_app3D = "NOEMI BIM";

        // Extension des fichiers Noemi EE
        private const string EE_extension = ".ent";

        // CHemin ressource
        private const string EE_LogoPath = @"EE\logo_Teltarix.png";

        //path des maj NOEMI EE
        private const string EE_MajPathWeb = @"http://noemi.fabrikam.example/noemi/_noemi_maj/";
        private const string EE_MajPathScaff = @"\\share.fabrikam.example\DFSdomaine\Utilisateurs\NOEMI\FABRIKAM\";
        #endregion

        #region MI

        /// <summary>
        /// These are returned for any societe value other than EE_progfiles, including null or a
        /// mistyped code, not just for MI_progfiles.
        /// </summary>
        private const string MI_nom = "CONTOSO";
        private const string MI_nomComplet = "CONTOSO";
        private const string MI_progfiles = "MILLS";

        private const string MI_nomNoemiV1 = "MILLS";
        private const string MI_support = "support@contoso.example";
        private const string MI_web = "www.contoso.example";

        private const string MI_web_en = "www.contoso.example/en/";
        // Nom affiché dans les navigateurs web (chrome, FF...)
        private const string MI_app = "NOEMI CONTOSO";


        // Extension des fichiers Noemi
        private const string MI_extension = ".mls";

        private const string MI_app3D = "NOEMI BIM";


        // CHemin ressource
        private const string MI_LogoPath = @"MI\logo_MI.png";

        //path des maj NOEMI
        private const string MI_MajPathWeb = @"http://noemi.contoso.example/noemi_contoso/_noemi_maj/";
        private const string MI_MajPathScaff = @"\\share.fabrikam.example\DFSdomaine\Utilisateurs\NOEMI\CONTOSO\";
        #endregion

        /// <summary>
        /// Until initConstante or other code sets it, the getters return the EE values. It is
        /// compared with EE_progfiles using ordinal, case-sensitive string equality, so "ee"
        /// selects MI.
        /// </summary>
        public static string societe = EE_progfiles;

        /// <summary>
        /// Left empty until initConstante runs. Read before that, CheminResource gives just
        /// "\Resources" and CheminBase gives "\EE".
        /// </summary>
        public static string noemiPath = "";
        public static string tempPath = "";
        public static string appDataPath = "";
        public static string logoPath;
        public static string message_plancher_montage = "Aucun plancher à prévoir";
        public static string txtVersion = "2020";

        public const string Rac2Boulons = "TORT2B4049";
        public const string Rac4Boulons = "TORT4049";
        public const string ChevilleAmarrage = "AnneauAncCrab";
        public const string DemiMoiseAmerrage = "demi-moise50";

        public const float ep_CP = 0.018f;
        public const float ep_Madrier = 0.07f;
        public const float ep_Camarteau = 0.14f;
        public const float DemiDiametreTube = 2.415f;
        public const float DistanceStructureFacadeMax = 20f;

        /// <summary>
        /// 250 is also an entry of longueurMoise, so the default length lines up with an existing
        /// BlocMoise size.
        /// </summary>
        public const int cmLongueuerMailleDefaut = 250;
        public const int cmHauteurMailleDefaut = 200;

        public static string mailBR = "support.br@fabrikam.example";

        /// <summary>
        /// BlocDiago, BlocPlinthe and BlocMoise each hold nine codes, indexed like longueurMoise
        /// (35 to 300). Index 3, for example, gives "d100200", "pl100" and "lc100" for the 100
        /// entry.
        /// </summary>
        public static string[] BlocDiago = { "d35200", "d50200", "d70200", "d100200", "d150200", "d180200", "d200200", "d250200", "d300200" };

        /// <summary>
        /// The Belrirel arrays have seven positions, following BlocMoiseBelrirel: 35, 65, 100, 150, 200,
        /// 250, 300. The leading "" means there is no 35 cm diagonal.
        /// </summary>
        public static string[] BlocDiagoBelrirel = { "", "ad065200", "ad100200", "ad150200", "ad200200", "ad250200", "ad300200" };

        public static string[] BlocPlinthe = { "pl35", "pl50", "pl70", "pl100", "pl150", "pl180", "pl200", "pl250", "pl300" };

        public static string[] BlocPlintheBelrirel = { "", "pla065", "pla100", "pla150", "pla200", "pla250", "pla300" };

        public static string[] BlocMoise = { "lc35", "lc50", "lc70", "lc100", "lc150", "lc180", "lc200", "lc250", "lc300" };

        public static string[] BlocMoiseBelrirel = { "l035", "l065", "l100", "l150", "l200", "l250", "l300" };

        /// <summary>
        /// Still indexed like longueurMoise. Its non-empty entries sit at indexes 4, 6, 7 and 8,
        /// the 150, 200, 250 and 300 entries, so callers must treat "" as no block.
        /// </summary>
        public static string[] BlocMoiseR = { "", "", "", "", "lcr150", "", "lcr200", "lcr250", "lcr300" }; //null pour blocs inexistants

        public static string[] BlocMoiseRBelrirel = { "", "", "", "lr150", "lr200", "lr250", "lr300" };

        /// <summary>
        /// BlocMontant has four codes and the Belrirel upright arrays have five, so these arrays
        /// are not aligned with each other. BlocMontantBelrirel and BlocMontantSGBelrirel do match
        /// index for index.
        /// </summary>
        public static string[] BlocMontant = { "25m50", "25m100", "25m200", "25m300" };

        public static string[] BlocMontantBelrirel = { "ap050", "ap100", "ap150", "ap200", "ap300" };

        public static string[] BlocMontantSGBelrirel = { "ap050sg", "ap100sg", "ap150sg", "ap200sg", "ap300sg" };

        /// <summary>
        /// This is the length list that the nine-entry Bloc arrays follow, so an index taken here
        /// can be used in those arrays as well.
        /// </summary>
        public static string[] longueurMoise = { "35", "50", "70", "100", "150", "180", "200", "250", "300" };
        /// <summary>
        /// Lists, in order, the lengths that have a non-empty entry in BlocMoiseR. An index here is
        /// therefore not an index into BlocMoiseR: "150" is index 0 here but index 4 there.
        /// </summary>
        public static string[] longueurMoiseR = { "150", "200", "250", "300" };

        public static string[] BlocGcMdsBelrirel = { "", "agcmds065", "agcmds100", "agcmds150", "agcmds200", "agcmds250", "agcmds300" }; // null pour le bloc 35 cm inexistant
        /// <summary>
        /// Indexed like longueurMoise, with "" at 35, 50 and 180. BlocGcSecu on the next line keeps
        /// the same positions.
        /// </summary>
        public static string[] BlocGcMds = { "", "", "GCMDS70", "GCMDS100", "GCMDS150", "", "GCMDS200", "GCMDS250", "GCMDS300" }; // null pour bloc 35 (attention au noms des fichiers pour GCMDS70 et GCMDS100 (voir cahier des charges)
        public static string[] BlocGcSecu = { "", "", "gcme70", "gcme100", "Pgcs150", "", "Pgcs200", "Pgcs250", "Pgcs300" }; // pour 35 et 50 null

        // Dernier code DXF de référence
        public static int LastCodeDXF = 0;



        /// <summary>
        /// Every getter from here through societe_MajPathScaff reads societe each time it is
        /// called, so a later change to societe changes what they return.
        /// </summary>
        public static string societe_nom
        {
            get
            {
                return (societe == EE_progfiles) ? EE_nom : MI_nom;
            }
        }

        public static string societe_nomComplet
        {
            get
            {
                return (societe == EE_progfiles) ? EE_nomComplet : MI_nomComplet;
            }
        }

        public static string societe_progfiles
        {
            get
            {
                return (societe == EE_progfiles) ? EE_progfiles : MI_progfiles;
            }
        }


        public static string societe_nomNoemiV1
        {
            get
            {
                return (societe == EE_progfiles) ? EE_nomNoemiV1 : MI_nomNoemiV1;
            }
        }

        public static string societe_support
        {
            get
            {
                return (societe == EE_progfiles) ? EE_support : MI_support;
            }
        }

        // Nom affiché dans les navigateurs web (chrome, FF...)
        public static string societe_app
        {
            get
            {
                return (societe == EE_progfiles) ? EE_app : MI_app;
            }
        }

        public static string societe_app3D
        {
            get
            {
                return (societe == EE_progfiles) ? EE_app3D : MI_app3D;
            }
        }

        // Extension des fichiers Noemi EE
        public static string societe_extension
        {
            get
            {
                return (societe == EE_progfiles) ? EE_extension : MI_extension;
            }
        }

        /// <summary>
        /// Appends one letter to the chosen extension, giving ".entr" for EE and ".mlsr" for MI.
        /// The Skp variant below does the same with "s".
        /// </summary>
        public static string societe_extension_exportRevit
        {
            get
            {
                return societe_extension + "r";
            }
        }
        public static string societe_extension_exportSkp
        {
            get
            {
                return societe_extension + "s";
            }
        }

        // CHemin ressource
        public static string societe_logo
        {
            get
            {
                // With noemiPath "C:\Noemi" and societe "EE", this gives
                // "C:\Noemi\Resources\EE\logo_Teltarix.png".
                return CheminResource+@"\" + ((societe == EE_progfiles) ? EE_LogoPath : MI_LogoPath);
            }
        }

        //path des maj NOEMI
        public static string societe_MajPathWeb
        {
            get
            {
                return (societe == EE_progfiles) ? EE_MajPathWeb : MI_MajPathWeb;
            }

        }

        public static string societe_MajPathScaff
        {
            get
            {
                return (societe == EE_progfiles) ? EE_MajPathScaff : MI_MajPathScaff;
            }

        }

        public static string communAppDataPath
        {
            get { return appDataPath + @"\Noemi\"; }
        }

        /// <summary>
        /// Adds the setup's folder with no trailing separator, e.g. "...\Roaming\Noemi\EE" for the
        /// EE setup.
        /// </summary>
        public static string noemiAppDataPath
        {
            get { return appDataPath + @"\Noemi\" + societe_progfiles; }
        }

        public static string CheminResource
        {
            get
            {
                return noemiPath + @"\Resources";
            }
        }

        public static string CheminBase
        {
            get
            {
                return noemiPath+ @"\" + societe_progfiles;
            }
        }

        /// <summary>
        /// With noemiPath "C:\Noemi" and the EE setup, this gives "C:\Noemi\EE\Notes de
        /// version.pdf" by way of CheminBase.
        /// </summary>
        public static string CheminNotesVersion
        {
            get
            {
                return CheminBase + @"\Notes de version.pdf";
            }
        }



        /// <summary>
        /// Must run before the path getters are used, since it fills noemiPath, tempPath and
        /// appDataPath. The societe argument should be EE_progfiles or MI_progfiles.
        /// </summary>
        public static void initConstante(string noemiPath,string societe)
        {
            // The parameters share the field names, so the class prefix is needed. Without it the
            // values would go to the parameters and the fields would keep their defaults.
            Constante.societe = societe;
            Constante.noemiPath = noemiPath;
            // Path.Combine throws ArgumentNullException if the LOCALAPPDATA environment variable
            // is not set, so initConstante fails in that case.
            Constante.tempPath = Path.Combine(Environment.GetEnvironmentVariable("LOCALAPPDATA"), "Temp");
            // ApplicationData is the roaming profile folder, which becomes the base of
            // communAppDataPath and noemiAppDataPath.
            Constante.appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        }
    }
}
