using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Windows.Forms;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Mise à jour NOEMI (maj2) : le serveur (Constante.Maj2PathWeb) publie la liste des cibles
    /// (ini_maj.xml, ServeurTarget.Ini_Maj) et, pour chacune, son fichier de version. Les cibles
    /// dont la version locale diffère sont mises dans xmlFile (LocalTarget.Local_Ini), écrit dans
    /// ini_local.xml pour le programme de mise à jour que lance lancerMaj.
    /// </summary>
    public class Update
    {
        #region variables
        private const string NomFichierServeur = "ini_maj.xml";
        private const string NomFichierLocal = "ini_local.xml";
        private const string NomProcessMaj2 = "NOEMI_MAJ2";

        public LocalTarget.Local_Ini xmlFile;
        #endregion

        #region constructeur
        public Update()
        {
            xmlFile = new LocalTarget.Local_Ini();
        }
        #endregion

        #region chemins
        private string cheminFichierServeur
        {
            get { return Constante.communAppDataPath + NomFichierServeur; }
        }

        private string cheminFichierLocal
        {
            get { return Constante.communAppDataPath + NomFichierLocal; }
        }
        #endregion

        #region fonctions
        /// <summary>
        /// Au démarrage : télécharge la liste du serveur et propose la mise à jour si une cible
        /// est plus récente, sauf si l'utilisateur a masqué le message jusqu'à la prochaine mise à
        /// jour. Sans connexion, rien n'est proposé.
        /// </summary>
        public void verifMaj()
        {
            try
            {
                if (processMaj2() || Constante.noemiVersion.isPopUpMajBloquee)
                {
                    return;
                }
                downloadMajFichierServeur();
                creerListeTargets(true, true, true, true, false);
                if (xmlFile.target_list.Count > 0)
                {
                    SetMajDispoReg(true);
                    Presentation.FM_DemandeMaj fDemande = new Presentation.FM_DemandeMaj(Constante.noemiVersion, this);
                    if (fDemande.ShowDialog() == DialogResult.OK)
                    {
                        SetMajDispoReg(false);
                        lancerMaj();
                    }
                }
            }
            catch (Exception e)
            {
                NoemiError erreur = new NoemiError(e, "\nNoemi.Utilitaires.Update.verifMaj()");
                erreur.WriteError();
            }
        }

        /// <summary>
        /// Vrai quand le programme de mise à jour tourne déjà.
        /// </summary>
        public bool processMaj2()
        {
            return Process.GetProcessesByName(NomProcessMaj2).Length > 0;
        }

        /// <summary>
        /// Copie la liste des cibles du serveur dans le dossier commun de l'utilisateur.
        /// </summary>
        public void downloadMajFichierServeur()
        {
            if (!Directory.Exists(Constante.communAppDataPath))
            {
                Directory.CreateDirectory(Constante.communAppDataPath);
            }
            using (WebClient wc = new WebClient())
            {
                wc.DownloadFile(Constante.Maj2PathWeb + NomFichierServeur, cheminFichierServeur);
            }
        }

        /// <summary>
        /// Remplit xmlFile avec les cibles de la liste téléchargée dont la version du serveur
        /// diffère de la version locale. Les cibles nommées par un paramètre (id_maj) ne sont
        /// prises que si ce paramètre est vrai ; une cible dont le chemin est dans le registre
        /// n'est prise que si elle est installée. La liste est téléchargée ici quand elle manque.
        /// </summary>
        public void creerListeTargets(bool install_acad, bool update_acad, bool install_rvt, bool install_skp, bool install_nav)
        {
            Dictionary<string, bool> choix = new Dictionary<string, bool>()
            {
                { "install_acad", install_acad }, { "update_acad", update_acad }, { "install_rvt", install_rvt },
                { "install_skp", install_skp }, { "install_nav", install_nav }
            };

            xmlFile = new LocalTarget.Local_Ini();
            if (!File.Exists(cheminFichierServeur))
            {
                downloadMajFichierServeur();
            }
            ServeurTarget.Ini_Maj iniServeur = ServeurTarget.Ini_Maj.lireIni(cheminFichierServeur);
            foreach (ServeurTarget target in iniServeur.target_list)
            {
                if (target == null || (target.id_maj != null && choix.ContainsKey(target.id_maj) && !choix[target.id_maj]))
                {
                    continue;
                }

                string cheminLocal = getCheminLocal(target);
                if (cheminLocal == null)
                {
                    continue;
                }

                string versionServeur = lireVersion(Constante.Maj2PathWeb + target.serveur_path + target.version_txt);
                string versionLocale = lireVersion(Path.Combine(cheminLocal, target.version_txt));
                if (isNouvelleVersion(versionServeur, versionLocale))
                {
                    xmlFile.addElementList(new LocalTarget(target.nom, cheminLocal));
                }
            }
        }

        /// <summary>
        /// Une version du serveur vide (serveur injoignable) n'est pas une mise à jour.
        /// </summary>
        public static bool isNouvelleVersion(string versionServeur, string versionLocale)
        {
            return !String.IsNullOrEmpty(versionServeur) && versionServeur != versionLocale;
        }

        public void SetMajDispoReg(bool majDispo)
        {
            Constante.noemiVersion.SetMajDispoReg(majDispo);
        }

        /// <summary>
        /// Ecrit la liste des cibles et lance le programme de mise à jour à côté de NOEMI.
        /// </summary>
        public void lancerMaj()
        {
            try
            {
                if (xmlFile.target_list.Count == 0)
                {
                    return;
                }
                LocalTarget.Local_Ini.ecrireIni(cheminFichierLocal, xmlFile);
                Process.Start(Constante.noemiPath + "\\" + NomProcessMaj2 + ".exe", "\"" + cheminFichierLocal + "\"");
            }
            catch (Exception e)
            {
                NoemiError erreur = new NoemiError(e, "\nNoemi.Utilitaires.Update.lancerMaj()");
                erreur.ShowError();
                erreur.PushError();
            }
        }

        /// <summary>
        /// Dossier local de la cible : la valeur du registre (HKCU) quand la cible en nomme une,
        /// sinon path_local_defaut, sinon le dossier de NOEMI ; suivi de path_local_sous_dossier.
        /// Null quand la valeur du registre manque (cible non installée).
        /// </summary>
        private string getCheminLocal(ServeurTarget target)
        {
            string chemin;
            if (!String.IsNullOrEmpty(target.path_local_reg_cle))
            {
                chemin = S_WinReg.Instance.getReg(target.path_local_reg_cle, target.path_local_reg_nom);
                if (String.IsNullOrEmpty(chemin))
                {
                    return null;
                }
            }
            else if (!String.IsNullOrEmpty(target.path_local_defaut))
            {
                chemin = Environment.ExpandEnvironmentVariables(target.path_local_defaut);
            }
            else
            {
                chemin = Constante.noemiPath;
            }
            return Path.Combine(chemin, target.path_local_sous_dossier ?? "");
        }

        /// <summary>
        /// Première ligne du fichier de version (local ou http) ; vide si elle ne peut être lue.
        /// </summary>
        private string lireVersion(string chemin)
        {
            try
            {
                if (chemin.StartsWith("http"))
                {
                    using (WebClient wc = new WebClient())
                    using (StringReader sr = new StringReader(wc.DownloadString(chemin.Replace("\\", "/"))))
                    {
                        return sr.ReadLine() ?? "";
                    }
                }
                using (StreamReader sr = new StreamReader(chemin))
                {
                    return sr.ReadLine() ?? "";
                }
            }
            catch
            {
                return "";
            }
        }
        #endregion
    }
}
