/*
 * Startup splash form. The constructor picks the logo, icon and width from Constante.societe and
 * sets an initial culture. On Load, backgroundWorkerStart runs Init off the UI thread, which
 * checks the version, updates and activation, and marshals each licence, proxy or mail-code dialog
 * back to the UI thread with Invoke. When Init finishes, the form hides; if activ.isUser is set,
 * backgroundWorkerWeb starts the file maintenance and web checks while ChargerNoemi opens
 * FM_Tableau on the UI thread, otherwise the form closes. The fields activ, update, stat and
 * saveFmSizeTableau carry state between these steps, and closing FM_Tableau saves its window size
 * and closes this form.
 */
using System;
using Noemi.Presentation.Activ;
using Noemi.Activation;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using System.ComponentModel;
using Noemi.Utilitaires;
using System.IO;
using System.Collections.Generic ;

namespace Noemi.Presentation
{
    /// <summary>
    /// Description résumée de FM_Start.
    /// </summary>
    public class FM_Start : System.Windows.Forms.Form
    {
        private System.Windows.Forms.ProgressBar progressBarStart;
        private System.ComponentModel.BackgroundWorker backgroundWorkerStart;
        private System.Windows.Forms.PictureBox pictureBoxLogo;
        private System.ComponentModel.BackgroundWorker backgroundWorkerWeb;
        /// <summary>
        /// Localized message strings come from the "Noemi.MesTraductions" resources. Every message
        /// box here reads its text and title through this manager.
        /// </summary>
        private ResourceManager maRM;


        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private NoemiVersion noemiVersion;
        /// <summary>
        /// Stays null until Init creates it. After that, the completion handler, VerifWeb,
        /// ChargerNoemi and the new-user flow all read activation state from this same instance.
        /// </summary>
        private ActivationChecking activ = null;
        /// <summary>
        /// Assigned in ChargerNoemi as StatEE or StatMI, and handed to FM_Tableau.
        /// </summary>
        private Stat stat = null;
        /// <summary>
        /// Created in Init under the key "FmTableauSize" so the stored size is already loaded. It
        /// is applied to FM_Tableau before Show and written back in fmTableau_FormClosed.
        /// </summary>
        private SaveFmSize saveFmSizeTableau ;
        /// <summary>
        /// Created in Init and reused by VerifWeb. The same instance is passed to FM_Tableau and to
        /// the notification manager.
        /// </summary>
        private Update update ;

        public FM_Start()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            //
            // Requis pour la prise en charge du Concepteur Windows Forms
            //
            InitializeComponent();

            // traitement des ressources dépendantes de la société
            if (Constante.societe == "EE")
            {
                this.Icon = Properties.Resources.ico_noemi_EE;
                ToolBox.loadPictureBox(pictureBoxLogo, Constante.CheminResource + "\\EE\\logo_EE_start.png");
            }
            else
            {
                // For any company other than "EE", the window, the progress bar and the logo are
                // narrowed together from the designer width of 584 to 350 pixels.
                int wide = 350 ;
                this.Width = wide ;
                this.progressBarStart.Width = wide ;
                this.pictureBoxLogo.Width = wide ;
                this.Icon = Properties.Resources.ico_noemi_MI;
                ToolBox.loadPictureBox(pictureBoxLogo, Constante.CheminResource + "\\MI\\logo_MI.png");
            }

            // The culture is first set with true. ChargerNoemi sets it again with activ.isBR()
            // once activation is known.
            Culture c = new Culture();
            c.initCulture(true);
            ToolBox.initDecimalSeparator();

        }





        //----------------------------------------
        //  GESTION DE LA SERIE DE BACKGROUNDWORKER
        //----------------------------------------

        private void FM_Start_Load(object sender, EventArgs e)
        {
            // Init runs on the worker thread so the marquee progress bar keeps animating. Every
            // dialog Init needs goes through this.Invoke.
            this.backgroundWorkerStart.RunWorkerAsync();
        }

        private void backgroundWorkerStart_DoWork(object sender, DoWorkEventArgs e)
        {
            this.Init();
        }

        /// <summary>
        /// Queues each user version whose install and source folders both exist and whose vnav.txt
        /// copies differ or are missing on either side. After an OK/Cancel prompt, it copies the
        /// source files into every queued install folder. The folder paths are joined to "vnav.txt"
        /// by plain concatenation, so they are expected to end with a separator. Any exception
        /// shows its message and skips the remaining versions.
        /// </summary>
        private void verifNavis()
        {
            try 
            {
                
                VersionNAV vNav = new VersionNAV();

                if (vNav.nbVersionInstalle > 0)
                {
                    // The target list is cleared so that only versions found out of date in this
                    // pass get copied.
                    vNav.ListeversionCible.Clear();
                    foreach (String version in vNav.ListeVersionUtilisateur)
                    {
                        String cheminFileDestination = vNav.getPathFileInstallPlugin(version);
                        String cheminFileSource = vNav.getPathFileSource(version);
                        if (Directory.Exists(cheminFileDestination) && Directory.Exists(cheminFileSource))
                        {
                            String destinationFile = cheminFileDestination + "vnav.txt";
                            String sourceFile = cheminFileSource + "vnav.txt"; ;
                            if (File.Exists(destinationFile) && File.Exists(sourceFile))
                            {
                               
                                String detinationVersion;
                                using (StreamReader sr = new StreamReader(destinationFile))
                                {
                                    detinationVersion = sr.ReadToEnd();
                                }
                                String sourceVersion;
                                using (StreamReader sr = new StreamReader(sourceFile))
                                {
                                    sourceVersion = sr.ReadToEnd();
                                }
                                // This is an exact text comparison, so even a difference in
                                // whitespace or line endings queues the version.
                                if (detinationVersion != sourceVersion)
                                {
                                    vNav.addLisVersionCible(version);
                                }
                            }
                            else
                            {
                                // If vnav.txt is missing on either side, the version counts as out
                                // of date.
                                vNav.addLisVersionCible(version);
                            }
                        }
                    }
                    if (vNav.getListeVersionCible().Count > 0)
                    {
                        if (MessageBox.Show(maRM.GetString("InfoMajNavisWorks"), maRM.GetString("Info"), MessageBoxButtons.OKCancel) == DialogResult.OK)
                        {
                            foreach (String version in vNav.getListeVersionCible())
                            {
                                String pathfileDestination = vNav.getPathFileInstallPlugin(version);
                                FM_ParamPluginCAD.copierFichiers(vNav.getPathFileSource(version), pathfileDestination);
                            }
                            MessageBox.Show(maRM.GetString("InfoFinInstallNav"), maRM.GetString("Info"));

                        }
                    }
                }
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "NOEMI Navisworks");
            }
           
        }

        /// <summary>
        /// Overwrites the keyboard shortcuts file of each user version whose data folder exists
        /// with the shared file from NoemiFileKeyboardShortcutsPath. Nothing is copied when that
        /// shared file is absent. It is called only when ToolBox.isELMERODomain() is true.
        /// </summary>
        private void majRevitShortcuts()
        {
            try
            {
                VersionRVT vRvt = new VersionRVT();
                if (vRvt.nbVersionInstalle > 0)
                {
                    if (System.IO.File.Exists(vRvt.NoemiFileKeyboardShortcutsPath))
                    {
                        foreach (String version in vRvt.ListeVersionUtilisateur)
                        {
                            if (Directory.Exists(vRvt.getPathFileData(version)))
                            {
                                String pathfileDestination = vRvt.getPathFileKeyboardShortcuts(version);
                                System.IO.File.Copy(vRvt.NoemiFileKeyboardShortcutsPath, pathfileDestination, true);
                            }
                        }
                    }
                }
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "NOEMI Revit KeyboardShortcuts");
            }
        }

        /// <summary>
        /// Runs only while the registry parameter "fichierAddinEcrase" is unset. For each version
        /// in ListeVersion, it copies the files from CheminBase\RVT_NOEMI\Addins\&lt;version&gt;
        /// into the user's Addins folder of the same name, replacing only files that already exist
        /// there; new files are not added. The flag is written on the first replacement, so a start
        /// that replaces nothing runs the pass again next time. With no try/catch here, an
        /// exception ends backgroundWorkerWeb_DoWork before its later steps.
        /// </summary>
        private void ecraserFichierAddin()
        {
            if (S_WinReg.Instance.getParamReg("fichierAddinEcrase") == null)
            {
                VersionRVT vRvt = new VersionRVT();
                if (vRvt.nbVersionInstalle > 0)
                {
                    String cheminUser = Constante.appDataPath + "\\Autodesk\\Revit\\Addins";
                    foreach (String version in vRvt.ListeVersion)
                    {
                        String sourceDir = Constante.CheminBase + "\\RVT_NOEMI\\Addins\\" + version;
                        if (Directory.Exists(sourceDir))
                        {

                            DirectoryInfo dir = new DirectoryInfo(sourceDir);
                            string destinationDir = System.IO.Path.Combine(cheminUser, dir.Name);

                            // If directory doesn't exist, create it. 
                            if (!Directory.Exists(destinationDir))
                            {
                                // The destination folder is created even when none of its files
                                // end up being copied.
                                Directory.CreateDirectory(destinationDir);
                            }
                            FileInfo[] Liste = dir.GetFiles();
                            foreach (FileInfo file in Liste)
                            {
                                String destFile = System.IO.Path.Combine(destinationDir, file.Name);
                                if (System.IO.File.Exists(destFile))
                                {
                                    file.CopyTo(System.IO.Path.Combine(destinationDir, file.Name),true);
                                    S_WinReg.Instance.setParamReg("fichierAddinEcrase", "1");
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The worker was started from the UI thread, so this handler runs there and can open forms
        /// directly. The web worker and ChargerNoemi then run at the same time.
        /// </summary>
        private void backgroundWorkerStart_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            this.Hide();
            if (this.activ.isUser)
            {
                
                this.backgroundWorkerWeb.RunWorkerAsync();
                this.ChargerNoemi();
            }
            else
            {
                this.Close();
            }
        }

        /// <summary>
        /// The steps run in this order: for "EE" the add-in files are overwritten, then leftover
        /// .exd files are deleted, NoemiExcel is created, updates and web activation are checked,
        /// plugin files are synced, and the shortcuts are updated inside the ELMERO domain.
        /// </summary>
        private void backgroundWorkerWeb_DoWork(object sender, DoWorkEventArgs e)
        {
            if (Constante.societe == "EE")
            {
                ecraserFichierAddin();
            }
            this.deleteBugExcel();
            this.initPathNoemi2d();
            this.VerifWeb();
            verifNavis();
            if(ToolBox.isELMERODomain())
            {
                majRevitShortcuts();
            }


        }


        //----------------------------------------
        // INITIALISATION DES NOUVEAUX UTILISATEURS
        //----------------------------------------

        private void Init()
        {
            // récupérer le numéro de version Noemi
            noemiVersion = new NoemiVersion();
            // Init runs on backgroundWorkerStart's thread. The version is published through
            // Constante before anything else reads it.
            Constante.noemiVersion = noemiVersion;

            update = new Update();
            update.verifMaj();

            if (!Directory.Exists(Constante.noemiAppDataPath))
            {
                Directory.CreateDirectory(Constante.noemiAppDataPath);
            }

            // The window size is loaded here, ahead of activation, so ChargerNoemi can apply it as
            // soon as FM_Tableau exists.
            saveFmSizeTableau = new SaveFmSize("FmTableauSize");
            try{
                this.activ = new ActivationChecking();
                // The local user is checked first; the web user check only runs when the local
                // check reports a lock.
                this.activ.verifLocalUser();
                if(activ.isLocked)
                {
                    activ.verifWebUser();
                }
                if (this.activ.isUser)
                {
                    NoemiError.codeActivUser = activ.getCodeActivUser;
                    if (!ToolBox.isELMERODomain())
                    {

                        // The licence is treated as accepted only when the registry value "codeli"
                        // equals "1"; a null or any other value opens FM_ValidLicence on the UI
                        // thread. On acceptance, a "validLicence" event is pushed and "codeli" is
                        // set. A refusal closes the splash through Invoke and stops Init.
                        String signatureLicence = S_WinReg.Instance.getNoemiReg("codeli");
                        if (signatureLicence == null || signatureLicence != "1")
                        {
                            if (((bool)this.Invoke(new Func<bool>(ShowFmLicence))))
                            {
                                NoemiError erreur = new NoemiError("validLicence", "", "");
                                erreur.PushError();

                                S_WinReg.Instance.setNoemiReg("codeli", "1");
                            }
                            else
                            { 
                                this.Invoke(new Action(() => { this.Close(); }));
                                return; 
                            }
                        }
                       

                        // For "EE", both the demo and the licence are checked locally, and the
                        // demo information dialog is shown when no licence is active. For other
                        // companies, only the licence is checked.
                        if (Constante.societe == "EE")
                        {
                            this.activ.verifLocalDemo();
                            this.activ.verifLocalLicence();
                            if (!this.activ.isLicenceActiv)
                            {
                                this.Invoke(new Func<bool>(this.ShowFmInfoDemo));
                            }
                        }
                        else
                        {
                            this.activ.verifLocalLicence();
                        }
                    }
                }
                else
                {
                    // When the user is not registered, a lock reports InfoLocked. Otherwise
                    // registration starts through NewUser.
                    if (activ.isLocked)
                    {
                        NoemiError erreur = new NoemiError(maRM.GetString("InfoLocked"), null, null);
                        erreur.ShowError();
                    }
                    else
                    {
                        
                        try
                        {
                            //lance l'activation de noemi si connexion active
                            if (!this.activ.testConnexion())
                            {
                                // If the connection test fails, the proxy prompt is offered, but
                                // its answer is not checked: NewUser runs either way.
                                Object resultat = (this.Invoke(new Func<bool>(this.ShowParamProxy)));
                            }
                            NewUser();
                        }
                        catch (System.ServiceModel.EndpointNotFoundException)
                        {
                            // si silence
                            if (((bool)this.Invoke(new Func<bool>(this.ShowParamProxy))))
                            {
                                // When the endpoint cannot be reached, NewUser is retried only if
                                // the proxy prompt actually opened the settings dialog.
                                NewUser();
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // Any other failure during Init is both shown and pushed. The completion handler
                // still runs afterwards.
                NoemiError erreur = new NoemiError(e, "\nNoemi.FM_Start.Init()");
                erreur.ShowError();
                erreur.PushError();
            }


        }


        /// <summary>
        /// Stops early when update.processMaj2 returns true. Otherwise it downloads the server
        /// update file, rebuilds the target list, and for any pending target sets the registry flag
        /// and queues a "NOEMI_maj" notification through the S_Notifications singleton. Web
        /// activation and the usage statistic follow. Errors are only pushed, never shown, because
        /// this runs in the background.
        /// </summary>
        private void VerifWeb()
        {
            if (update.processMaj2())
            {
                return;
            }

            try
            {
                update.downloadMajFichierServeur();

                // verif les maj dans la liste deja telechargé : false
                update.creerListeTargets(true, true, true, true, false);
                if (update.xmlFile.target_list.Count > 0)
                {

                    update.SetMajDispoReg(true);

                    List<Notification> notifList = new List<Notification>();
                    Notification notif = new Notification("NOEMI_maj", "Mise à jour disponible", "", true);
                    S_Notifications notifManager = S_Notifications.Instance;
                    // The manager gets the same Update instance that found the targets.
                    notifManager.update = update;
                    notifManager.ajoutNotif(notif);
                }
                activ.verifWebAuto();

                if (this.activ.isUser)
                {
                    stat.enregistrerWeb(this.activ.getCodeActivUser);
                }
            }
            catch (Exception e)
            {
                NoemiError erreur = new NoemiError(e, "\nNoemi.FM_Start.VerifWeb()");
                erreur.PushError();
            }
        }

        private void ChargerNoemi()
        {
            Culture c = new Culture();
            // The culture is reset with the activation's isBR() and the logo is set from isLogo(),
            // now that activation is known.
            c.initCulture(this.activ.isBR());
            ToolBox.initDecimalSeparator();

            Logo l = new Logo();
            l.initLogo(this.activ.isLogo());


            if (Constante.societe == "EE")
            {
                this.stat = new StatEE();
            }
            else
            {
                this.stat = new StatMI();
            }

            bool openNotesVersion = false;
            String pathKeyName = null;

            bool decMode = false;
            String pathSyncFile = null;
            bool syncMode = false;

            // Index 0 holds the executable path, so the mode comes from index 1. "notes" opens the
            // release notes, while "dec" and "sync" take a file path from index 2. Any other word
            // is treated as a file to open. For example, "app.exe sync C:\a.txt" sets syncMode and
            // pathSyncFile to C:\a.txt.
            String[] argList = Environment.GetCommandLineArgs();
            if (argList.Length > 1)
            {
                switch (argList[1])
                {
                    case "notes":
                        openNotesVersion = true;
                        break;
                    case "dec":
                        pathSyncFile = argList[2];
                        decMode = true;
                        break;
                    case "sync":
                        pathSyncFile = argList[2];
                        syncMode = true;
                        break;
                    default:
                        pathKeyName = argList[1];
                        break;
                }
            }
            if (openNotesVersion)
            {
                ToolBox.openFile(Constante.CheminNotesVersion);
            }

            // A file or sync path with an active licence opens FM_Tableau with empty rows hidden
            // and returns at once, skipping the licence dialog and showChoixMateriel.
            if ((pathKeyName != null || pathSyncFile != null) && this.activ.isActiv())
            {
                FM_Tableau fmTableau = new FM_Tableau(this.activ , this.stat , this.update);
                fmTableau.masquerLigneVide();

                if(decMode)
                {
                    fmTableau.ChargerScaffCadDec(pathSyncFile);
                }
                else if(syncMode)
                {
                    fmTableau.ChargerScaffCadSync(pathSyncFile);
                }
                else
                {
                // Path.GetExtension keeps the dot, so "plan.XYZ" gives ".xyz", which is compared
                // with Constante.societe_extension. If the extension differs, the table opens
                // empty.
                if (Path.GetExtension(pathKeyName).ToLower() == Constante.societe_extension)
                {
                    fmTableau.chargerListe(pathKeyName);
                    fmTableau.isSave = true;
                }
                }
                // controle du conteneur
                try
                {
                        // Any failure while applying the saved size is ignored, so a bad stored
                        // value never blocks opening the table.
                        this.saveFmSizeTableau.paramWin(fmTableau);
                }
                catch { }

                fmTableau.FormClosed += new FormClosedEventHandler(this.fmTableau_FormClosed);
                fmTableau.Show();
                return;
            }

            // FM_InfoLicence may activate the product, which is why isActiv() is checked again
            // right after it closes.
            if (!this.activ.isActiv())
            {
                FM_InfoLicence fmInfoLicence = new FM_InfoLicence(this.activ);
                fmInfoLicence.ShowDialog();
            }
            if (this.activ.isActiv())
            {
                FM_Tableau fmTableau = new FM_Tableau(this.activ, this.stat ,this.update);
                try
                {
                        this.saveFmSizeTableau.paramWin(fmTableau);
                }
                catch { }

                fmTableau.FormClosed += new FormClosedEventHandler(this.fmTableau_FormClosed);
                fmTableau.Show();
                fmTableau.showChoixMateriel();
                return;
            }
            
            // With a null sender, the size step in fmTableau_FormClosed fails inside its try and
            // is skipped, so only the verification date is saved before the splash closes.
            this.fmTableau_FormClosed(null, null);
            this.Close();
            return;
        }

        /// <summary>
        /// Saves the verification date first, then the table's window state and size to the
        /// registry, and finally closes the splash.
        /// </summary>
        private void fmTableau_FormClosed(Object sender, FormClosedEventArgs e)
        {
            this.activ.saveDateVerif();
            try
            {
                //Controle de l'état de la form ( sans cela les nouvelles form seront fugaces
                this.saveFmSizeTableau.saveWin((Form)sender);
                this.saveFmSizeTableau.writeFmSize();

            }
            catch { }
            this.Close();
            return;
        }








        /// <summary>
        /// Inside the ELMERO domain, registration goes through newUserScaff only when pingAlaska
        /// succeeds; otherwise a message asks for a network connection. Outside the domain, the
        /// licence must be accepted before newUserCli runs. Once the user exists, activation data
        /// is refreshed from the web outside the domain: the old licence, the verification date,
        /// and for "EE" the demo and licence.
        /// </summary>
        public void NewUser()
        {
            if (ToolBox.isELMERODomain())
            {
                if (ToolBox.pingAlaska())
                {
                    activ.newUserScaff();
                }
                else
                {
                    MessageBox.Show("Veuillez vous connecter au réseau de l'entreprise (ou VPN) pour la première utilisation.");
                }
            }
            else
            {
                if (((bool)this.Invoke(new Func<bool>(this.ShowFmLicence))))
                {
                    S_WinReg.Instance.setNoemiReg("codeli", "1");

                    this.newUserCli();
                }
            }
            if (this.activ.isUser)
            {
                NoemiError.codeActivUser = activ.getCodeActivUser;

                if (!ToolBox.isELMERODomain())
                {
                    this.activ.getOldLicence();
                    this.activ.initDateVerif();

                    //si ee alors verifier autre test
                    if (Constante.societe == "EE")
                    {
                        this.activ.verifWebDemo();
                        this.activ.verifWebLicence();
                        if (!this.activ.isLicenceActiv && !ToolBox.isELMERODomain())
                        {
                            this.Invoke(new Func<bool>(this.ShowFmInfoDemo));
                        }
                    }
                    else
                    {
                        this.activ.verifWebLicence();
                    }
                }
            }
        }

        /// <summary>
        /// Loops until activ.isUser is set. With no stored mail, it registers a new user and stops
        /// if that fails; a stored mail that fails the connection test is erased so the next pass
        /// asks again. Otherwise the mail code dialog runs: cancel stops the loop, Retry ("new")
        /// sets converter so the next pass re-registers the current mail, and any other code is
        /// validated before the local user is reloaded. A code that fails validation brings the
        /// dialog back.
        /// </summary>
        public void newUserCli()
        {
            Boolean converter = false;
            //tant qu'il est pas user !
            while(!this.activ.isUser)
            {
                //creation du nouvel user
                if (converter)
                {
                    NoemiUser newUserMail = new NoemiUser();
                    newUserMail.Mail = activ.getMailUser;
                    if (!this.activ.enregistrerUserCli(newUserMail, converter))
                    {
                        break;
                    }
                    // The flag is reset before the mail checks below run in the same pass.
                    converter = false;
                }

                //si il n'y a pas de mail on doit forcement en saisir un !
                if (!this.activ.isMail)
                {
                    if (!this.activ.enregistrerUserCli(new NoemiUser(), converter))
                    {
                        break;
                    }
                }
                //si il y a déjà un mail en local il a peut etre besoin d'etre changer !
                else if (this.activ.isMail && !this.activ.testConnexion())
                {
                    this.activ.effacerMail();
                }
                //on valide
                else
                {
                    String emailCode = (String)this.Invoke(new Func<string>(this.ShowFmMailCode));
                    if (emailCode == null)
                    {
                        break;
                    }
                    else if (emailCode == "new")
                    {
                        converter = true;
                        continue;
                    }
                    else
                    {
                        if (this.activ.validerUserCli(emailCode))
                        {
                            this.activ.verifLocalUser();
                        }
                    }
                }
            }
            //il a pas donne son mail mais il voulais arreter
        }





        /// <summary>
        /// Runs on the UI thread through Invoke. If reading "paramProxy" throws, the value is
        /// treated as new. The warning appears only until "paramProxy" equals "proxyParametre", and
        /// that value is written whatever the answer, so the prompt shows once. It returns true
        /// whenever FM_ParamProxy was opened, even if that dialog was cancelled.
        /// </summary>
        private bool ShowParamProxy()
        {
            String actionParamProxy;
            try
            {
                actionParamProxy = S_WinReg.Instance.getNoemiReg("paramProxy");
            }
            catch
            {
                actionParamProxy = "nouveauParamProxy";
                S_WinReg.Instance.setNoemiReg("paramProxy", "nouveau");
            }

            if (actionParamProxy != "proxyParametre")
            {
                DialogResult result = MessageBox.Show(this.maRM.GetString("InfoProxy"), this.maRM.GetString("Proxy"), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation);
                S_WinReg.Instance.setNoemiReg("paramProxy", "proxyParametre");
                if (result == DialogResult.OK)
                {
                    this.Hide();
                    FM_ParamProxy fmParamProxy = new FM_ParamProxy(Utilitaires.S_NoemiProxy.Instance);
                    fmParamProxy.ShowDialog();
                    this.Show();
                    return true;
                }
                return false;
            }
            return false;
        }

        /// <summary>
        /// The splash is hidden while the modal dialog is open and shown again afterwards. Only an
        /// OK result counts as accepted.
        /// </summary>
        private bool ShowFmLicence()
        {
            this.Hide();
            Noemi.Presentation.Activ.FM_ValidLicence fmValidLicence = new Noemi.Presentation.Activ.FM_ValidLicence();
            fmValidLicence.ShowDialog();
            this.Show();
            return (fmValidLicence.DialogResult == DialogResult.OK);
        }
        private bool ShowFmInfoDemo()
        {
            this.Hide();
            Noemi.Presentation.Activ.FM_InfoDemo fmInfoDemo = new Noemi.Presentation.Activ.FM_InfoDemo(this.activ);
            fmInfoDemo.ShowDialog();
            this.Show();
            return (fmInfoDemo.DialogResult == DialogResult.OK);
        }

        /// <summary>
        /// Maps the dialog result to a string: OK returns the typed code, Retry returns "new", and
        /// anything else returns null. newUserCli relies on this mapping.
        /// </summary>
        private String ShowFmMailCode()
        {
            this.Hide();
            Noemi.Presentation.Activ.FM_MailCode fmMailCode = new Noemi.Presentation.Activ.FM_MailCode();
            DialogResult result = fmMailCode.ShowDialog();
            this.Show();
            if (result == DialogResult.OK)
            {
                return fmMailCode.mailCode;
            }
            else if (result == DialogResult.Retry)
            {
                return "new";
            }
            return null;
        }

        private void initPathNoemi2d()
        {
           // Only the constructor runs here; any effect comes from constructing NoemiExcel.
           NoemiExcel n = new NoemiExcel();
        }
        
        /// <summary>
        /// Deletes every *.exd file under Constante.tempPath, including its subfolders. A file that
        /// cannot be deleted is skipped, and a failure to list the folder ends the step silently.
        /// </summary>
        private void deleteBugExcel()
        {
            String directory = Constante.tempPath;
            string searchPattern = "*.exd";
            try
            {
                DirectoryInfo d = new DirectoryInfo(directory);
                FileInfo[] list = d.GetFiles(searchPattern, SearchOption.AllDirectories);
                foreach (FileInfo f in list)
                {
                    try
                    {
                        f.Delete();
                    }
                    catch { }
                }
            }
            catch { }
        }




        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Code généré par le Concepteur Windows Form
        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.progressBarStart = new System.Windows.Forms.ProgressBar();
            this.backgroundWorkerStart = new System.ComponentModel.BackgroundWorker();
            this.pictureBoxLogo = new System.Windows.Forms.PictureBox();
            this.backgroundWorkerWeb = new System.ComponentModel.BackgroundWorker();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLogo)).BeginInit();
            this.SuspendLayout();
            // 
            // progressBarStart
            // 
            this.progressBarStart.Location = new System.Drawing.Point(0, 124);
            this.progressBarStart.Name = "progressBarStart";
            this.progressBarStart.Size = new System.Drawing.Size(584, 10);
            this.progressBarStart.Style = System.Windows.Forms.ProgressBarStyle.Marquee;
            this.progressBarStart.TabIndex = 0;
            // 
            // backgroundWorkerStart
            // 
            this.backgroundWorkerStart.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorkerStart_DoWork);
            this.backgroundWorkerStart.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorkerStart_RunWorkerCompleted);
            // 
            // pictureBoxLogo
            // 
            this.pictureBoxLogo.BackColor = System.Drawing.Color.White;
            this.pictureBoxLogo.Location = new System.Drawing.Point(0, 0);
            this.pictureBoxLogo.Name = "pictureBoxLogo";
            this.pictureBoxLogo.Size = new System.Drawing.Size(584, 124);
            this.pictureBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBoxLogo.TabIndex = 1;
            this.pictureBoxLogo.TabStop = false;
            // 
            // backgroundWorkerWeb
            // 
            this.backgroundWorkerWeb.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorkerWeb_DoWork);
            // 
            // FM_Start
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(584, 134);
            this.Controls.Add(this.pictureBoxLogo);
            this.Controls.Add(this.progressBarStart);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "FM_Start";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "NOEMI";
            this.Load += new System.EventHandler(this.FM_Start_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLogo)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
