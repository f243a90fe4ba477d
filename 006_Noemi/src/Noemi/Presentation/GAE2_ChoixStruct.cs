/*
 * Lets the user pick a company, an agency and which structures of an om_Liste to send, then opens
 * a GAE2_Transfert dialog for them. The constructor fills the company combo, whose selection event
 * refills the agency combo. It then preselects both from the registry, falling back to the
 * machine's IP lookup, and finally builds one checkbox per structure. On OK, checked boxes map by
 * index to MaListe.MesStructures and the chosen pair is written back to the registry. When a
 * matching network address is found, the transfer form is configured and shown; in preparation
 * mode an existing case is also required. The GAE2_Transfert instance is kept and reused across
 * clicks while it is not disposed.
 */
using System;
using System.Net;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;
using Noemi.Metier;
using Noemi.Utilitaires;
using Noemi.Properties;
using Noemi.Controleur;
using System.Collections.Generic;

namespace Noemi.Presentation
{
    /// <summary>
    /// Description résumée de GAE2_ChoixStruc.
    /// </summary>
    public class GAE2_ChoixStruct : Form
    {

        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Reads translated strings from the Noemi.MesTraductions resources for the warning shown
        /// when no structure is checked.
        /// </summary>
        protected ResourceManager maRM;
        /// <summary>
        /// Recreated only when null or disposed, so its state carries over between OK clicks.
        /// </summary>
        GAE2_Transfert myform;
        /// <summary>
        /// Checkbox i stands for MaListe.MesStructures[i]; bt_OK_Click relies on this index match.
        /// </summary>
        List<CheckBox> listCbStruct;
        private Metier.om_Liste MaListe;
		/// <summary>
		/// Filled by verifIP with the last host address matching one of its prefixes, then passed
		/// to GAE2_Transfert.
		/// </summary>
		private string myip = "";
		/// <summary>
		/// When true, OK requires an existing case for the user and agency and passes that case's
		/// data to the transfer form.
		/// </summary>
		public bool isPrepa { get; set; } 
        public string remiseVente { set; get; }
        public string remiseLoc { set; get; }
        private Societe_Agence socAg;
        private InfoSociete socActuelle;
        /// <summary>
        /// Entries follow the company combo in order; cbSociete_SelectedValueChanged searches this
        /// list by display text.
        /// </summary>
        private List<InfoSociete> listeSocietes = new List<InfoSociete>();

        private System.Windows.Forms.Label l_1;
        private System.Windows.Forms.Label l_2;
        private System.Windows.Forms.Button bt_select;
        private System.Windows.Forms.Button bt_deselect;
        public System.Windows.Forms.Button bt_OK;
        private System.Windows.Forms.Button bt_annule;
        private System.Windows.Forms.Panel panelCbStruct;
        private System.Windows.Forms.Label lagAgence;
        private System.Windows.Forms.ComboBox cbSociete;
        private System.Windows.Forms.Label labSociete;
        private System.Windows.Forms.ComboBox cbAgence;
        
        
        public GAE2_ChoixStruct(Metier.om_Liste MaListe, bool _isPrepa)
		{
			maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
			
			//
			// Requis pour la prise en charge du Concepteur Windows Forms
			//
			InitializeComponent();
            ToolBox.initSocieteForm(this);


            listCbStruct = new List<CheckBox>();
            //taille du form
            this.Width = bt_deselect.Right+10;

            remiseLoc = "0";
            remiseVente = "0";

            this.MaListe = MaListe;

            isPrepa = _isPrepa;
        
            //recherche les societes inscrites dans les registres
            socAg = new Societe_Agence();
            // Must run before initComboBox, which indexes both combos. Selecting the first company
            // here also fills the agency combo through cbSociete_SelectedValueChanged.
            getCbSociete();
          
            //init combobox societe agence en fonction dernier choix ou en fonction ordi/ip
            initComboBox();
            //initialisation du nombre de structures
            initCbStruct();
        }

      
        /// <summary>
        /// Methode permettant de recuperer les societes contenues dans le registre
        /// </summary>
        public  void getCbSociete()
        {
            cbSociete.Items.Clear(); //vide combobox

            try
            {
                //creation liste de toutes les agences
                listeSocietes = socAg.ListeSocietes();

                foreach (InfoSociete soc in listeSocietes)
                {
                    cbSociete.Items.Add(soc.codeSociete + " - " + soc.nomSociete);
                }

                // Selecting index 0 raises SelectedValueChanged, which refills the agency combo.
                // With no company the assignment throws, and the catch shows the message.
                cbSociete.SelectedIndex = 0;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

        }

        /// <summary>
        /// Methode permettant de recuperer les agences comprise dans 
        /// une societe
        /// </summary>
        public void getCbAgence()
        {

            cbAgence.Items.Clear(); //vide combobox



            try
            {
                // socActuelle is set by cbSociete_SelectedValueChanged just before this runs. An
                // empty agency list makes the index-0 assignment throw, which is caught and shown.
                foreach (InfoAgence ag in socActuelle.listeAg())
                {
                    cbAgence.Items.Add(ag.codeAgence + " - " + ag.nomAgence);
                }
                cbAgence.SelectedIndex = 0;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }


        }

    

        /// <summary>
        /// Methode permettant d'initialiser combobox societe agence. Ordre de recupereation des codes societe et agence :
        /// - Registre
        /// - IP
        /// </summary>
        private void initComboBox()
        {

            // Registry values take priority. The IP-based codes are read only when either registry
            // value is null or empty, and both combos fall back to their first entry when the IP
            // codes are missing too.
            string soc = socAg.getSocieteRegistre();
            string agence = socAg.getAgenceRegistre();

            //verif que les registres sont pas vides
            if (soc == null || soc == "" || agence == null || agence== "")
            {
                //code societe et agence en fonction de l'ip
                socAg.getIp();
                soc = socAg.getSocieteIp();
                agence = socAg.getAgenceIp();

                //verif que les code ip sont pas vides
                if (soc == null || soc == "" || agence == null || agence == "")
                {
                    cbSociete.SelectedIndex = 0;
                    cbAgence.SelectedIndex = 0;
                    soc = cbSociete.Text; agence = cbAgence.Text;
                }
                else
                {
                    // FindStringExact returns -1 for a text not in the list, which leaves the
                    // combo without a selection, and OK then does nothing until the user picks
                    // one. The company must be set first because it repopulates the agency list
                    // that the next line searches.
                    cbSociete.SelectedIndex = cbSociete.FindStringExact(soc);
                    cbAgence.SelectedIndex = cbAgence.FindStringExact(agence);
                }

            }
            else
            {
                // Same order as above: the company selection refills the agency list before the
                // agency text is looked up.
                cbSociete.SelectedIndex = cbSociete.FindStringExact(soc);
                cbAgence.SelectedIndex = cbAgence.FindStringExact(agence);
            }

        }

        /// <summary>
        /// Methode recuperant le code societe en fonction de l'ip
        /// ou du dernier choix de l'utilisateur
        /// </summary>
        /// <returns></returns>
        public string getSociete()
        {
            // Returns the whole display text, the code followed by " - " and the name, not the
            // code alone.
            return cbSociete.Text;
        }

        /// <summary>
        /// Methode recuperant le code agence en fonction de l'ip
        /// ou du dernier choix de l'utilisateur
        /// </summary>
        /// <returns></returns>
        public string getAgence()
        {
            return cbAgence.Text;

        }


        /// <summary>
        /// Initialisation soc et agence
        /// </summary>
        /// <param name="soc"></param>
        /// <param name="agence"></param>
        /// <returns></returns>
        private bool initComboBox(string soc, string agence)
        {
            // Works on its own Societe_Agence and overwrites the values passed in. Each code falls
            // back to its IP value separately when the registry value is empty, and the result is
            // true only when both end up non-empty.
            Societe_Agence socAg = new Societe_Agence();
            socAg.getIp();
            soc = socAg.getSocieteRegistre();
            agence = socAg.getAgenceRegistre();
            if (soc == "")
            {
                soc = socAg.getSocieteIp();
            }
            if (agence == "")
            {
                agence = socAg.getAgenceIp();                
            }

            if (soc == "" || agence == "")
            {
                return false;
            }

            return true;
        }


        /// <summary>
        /// Initialise les structures GAE
        /// </summary>
        public void initCbStruct()
        {
			// Rebuilds only when the structure count minus one differs from the existing checkbox
			// count, so repeated calls keep the user's ticks. The loop covers structure indices 0
			// to Count-2, with one checkbox and one label each.
			if (MaListe.MesStructures.Count - 1 != listCbStruct.Count)
			{
				//reinit la liste des checkbox et le panel
				listCbStruct.Clear();
                panelCbStruct.Controls.Clear();

                double myPosition = 0; //decalage de +22.5 pour le positionement du checkbox et label 
                int taille = 0;
				for (int i = 0; i < MaListe.MesStructures.Count - 1; i++)//-1 car structure 0 contient que des element a null dans ses ATs
				{
					// The horizontal step of 22.5 is truncated to int, giving x = 22, 45, 67 and
					// 90 for the first four. Each checkbox sits at y 24, under its label at y 0.
					myPosition += 22.5;					
					taille = (int)myPosition;

					//creation labels et checkbox
					CheckBox cb = new CheckBox();
					Label lab = new Label();
					listCbStruct.Add(cb);

					//proprietes checkbox
					cb.Name = cb + i.ToString();
					cb.Checked = true;
					cb.Height = 14;
					cb.Width = 15;
					cb.FlatStyle = FlatStyle.Flat;
					cb.Location = new Point(taille, 24);
					panelCbStruct.Controls.Add(cb);

					//propriété labels
					lab.Name = lab + i.ToString();
					lab.Height = 14;
					lab.Width = 25;
					lab.BackColor = Color.Transparent;

					//edition du noms de stru A à Z et ensuile AA à AZ
					if (i < 26)
					{
						lab.Text = Char.ConvertFromUtf32(65 + i);
					}
					if (i > 25 && i < 50)
					{
						lab.Text = Char.ConvertFromUtf32(65);
						lab.Text += Char.ConvertFromUtf32(65 + i - 26);
					}

					//position du label
					lab.Location = new Point(taille, 0);
					panelCbStruct.Controls.Add(lab);

				}
			}


		}
        #region test bt 



        /// <summary>
        /// Select toutes les checkboxes
        /// </summary>

        private void bt_select_Click(object sender, EventArgs e)
		{
			foreach (var cb in listCbStruct)
			{
				cb.Checked = true;
			}
		}

        /// <summary>
        /// Déselectionner toutes les checkboxes
        /// </summary>
        private void bt_deselect_Click(object sender, EventArgs e)
		{
			foreach (var cb in listCbStruct)
			{
				cb.Checked = false;
			}
		}


        #endregion


        private void bt_OK_Click(object sender, EventArgs e)
		{
            string mySoc = cbSociete.Text;
            string myAgence = cbAgence.Text;
            List<string[]> listeAffaire = new List<string[]>();
            // Both combos need a selection, which initComboBox can leave empty after a failed
            // exact match.
            if (cbSociete.SelectedItem == null || cbAgence.SelectedItem == null)
                return;
            // verification affaire deja existante
            if (!isPrepa || affaireExistante(ref listeAffaire, mySoc.Substring(0, 1), myAgence.Substring(0, 3)))
            {
                //controle checkbox checked
                List<om_Structure> ListeStruct = new List<om_Structure>();

                for (int i = 0; i < listCbStruct.Count; i++)
                {
                    if (listCbStruct[i].Checked)
                    {
                        ListeStruct.Add(MaListe.MesStructures[i]);
                    }
                }


                if (ListeStruct.Count > 0)
                {
                    //mise a jour des registres
                    socAg.setSocieteRegistres(cbSociete.SelectedItem.ToString());
                    // Saved before the IP check, so the choice persists even when no transfer
                    // window opens.
                    socAg.setAgenceRegistres(cbAgence.SelectedItem.ToString());

                    if (verifIP())
                    {
                        //instanciation du form transfert
                        if (myform == null || myform.IsDisposed)
                        {
                            //creation form
                            myform = new GAE2_Transfert(MaListe, myip, mySoc, myAgence);
                        }
                        myform.majRemise();
                        //mise a jour info prepa
                        if (isPrepa)
                        {
                            // Reached only when affaireExistante returned true, so the list has at
                            // least one row; column 6 of the first row is passed on.
                            myform.majInfoBP(listeAffaire[0][6]);
                        }
                        
                        //maj liste structures
                        myform.structures = ListeStruct;

                        //affectation d'une NB pour l'autocalcul
                        myform.choixType(isPrepa);

                        // Modal. This form closes after the transfer window is dismissed, and also
                        // when verifIP returns false.
                        myform.ShowDialog();
                    }
                    Close();
                }
                else
                {
                    // Cancel on the warning closes this form; OK leaves it open so the user can
                    // tick structures.
                    if (MessageBox.Show(maRM.GetString("InfoSelectStruct"), maRM.GetString("Attention"), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) == DialogResult.Cancel)
                        Close();
                }
            }

           
        }


        /// <summary>
        /// Ferme le form
        /// </summary>
        private void bt_annuler_Click(object sender, EventArgs e)
        {
            Close();
        }


        /// <summary>
        /// Methode permettant de recuperer le code IP de la machine
        /// </summary>
        private bool verifIP()
        {
            try
            {
            
                string ip;
                // Every address of the host is scanned, and the last one containing any of the
                // three prefixes wins. A value found in an earlier call is kept when none matches
                // now.
                IPAddress[] ipconfig = Dns.GetHostEntry(Dns.GetHostName()).AddressList;

                //recupere ipv4
                for (int o = 0; o < ipconfig.Length; o++)
                {
                    ip = ipconfig[o].ToString();
                    if (ip.Contains("10.33") || ip.Contains("172.2") || ip.Contains("10.254"))
                    {
                        myip = ipconfig[o].ToString();
                    }
                }



                // With no match myip is empty, so Split gives one part and reading splitIP[1]
                // throws. Control then goes to the catch, which reports the error and returns
                // false.
                string[] splitIP = myip.Split('.');
                string reseau = splitIP[0] + "." + splitIP[1];
                string sousReseau = splitIP[2];

                if (myip != "")
                    return true;
                else
                    return false;
            }
            catch (Exception ex)
            {
                NoemiError error = new NoemiError("Erreur", "Noemi.Presentation.GAE_choix_struct.verif_IP()", ex.Message);
                error.ShowError();
                error.PushError();
                return false;
            }
        }

        /// <summary>
        /// Runs whenever the selected company changes, including the SelectedIndex assignments in
        /// getCbSociete and initComboBox. List.Find yields null when no entry's affSociete equals
        /// the combo text.
        /// </summary>
        private void cbSociete_SelectedValueChanged(object sender, EventArgs e)
        {
            //recup de la struct info agence en fonction du code agence
            socActuelle = listeSocietes.Find(item => item.affSociete == cbSociete.Text);
            //initialise combobox agence
            getCbAgence();
        }

        /// <summary>
        /// Methode verifiant si une affaire existe déjà pour se collaborateur et a cette agence
        /// </summary>
        /// <param name="maListeAffaires"></param>
        /// <param name="soc"></param>
        /// <param name="agence"></param>
        /// <returns></returns>


        private bool affaireExistante(ref List<string[]> maListeAffaires, string soc, string agence)
        {
            // The list is passed by ref: this clears the caller's list, then replaces the
            // reference with the newly fetched one, so the caller sees the new rows.
            maListeAffaires.Clear();
            //recup liste d'affaire
            om_ListeAffaires maNvListe = new om_ListeAffaires(ToolBox.getUserName(), soc, agence, "", MaListe.ref_dossier, "", "", "", false);
            // setListeAffaires must run before getListeAffaires reads the result.
            maNvListe.setListeAffaires();
            maListeAffaires = maNvListe.getListeAffaires();


            //verif existence de l'affaire
            if (maListeAffaires.Count > 0)
            {
                return true;
            }
            else
            {
                return false;
            }

        }

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GAE2_ChoixStruct));
            this.l_1 = new System.Windows.Forms.Label();
            this.l_2 = new System.Windows.Forms.Label();
            this.bt_OK = new System.Windows.Forms.Button();
            this.bt_select = new System.Windows.Forms.Button();
            this.bt_deselect = new System.Windows.Forms.Button();
            this.bt_annule = new System.Windows.Forms.Button();
            this.panelCbStruct = new System.Windows.Forms.Panel();
            this.lagAgence = new System.Windows.Forms.Label();
            this.cbSociete = new System.Windows.Forms.ComboBox();
            this.labSociete = new System.Windows.Forms.Label();
            this.cbAgence = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // l_1
            // 
            resources.ApplyResources(this.l_1, "l_1");
            this.l_1.BackColor = System.Drawing.Color.Transparent;
            this.l_1.Name = "l_1";
            // 
            // l_2
            // 
            resources.ApplyResources(this.l_2, "l_2");
            this.l_2.BackColor = System.Drawing.Color.Transparent;
            this.l_2.Name = "l_2";
            // 
            // bt_OK
            // 
            resources.ApplyResources(this.bt_OK, "bt_OK");
            this.bt_OK.BackColor = System.Drawing.Color.White;
            this.bt_OK.Image = global::Noemi.Properties.Resources.ok_32;
            this.bt_OK.Name = "bt_OK";
            this.bt_OK.UseVisualStyleBackColor = false;
            this.bt_OK.Click += new System.EventHandler(this.bt_OK_Click);
            // 
            // bt_select
            // 
            resources.ApplyResources(this.bt_select, "bt_select");
            this.bt_select.BackColor = System.Drawing.Color.White;
            this.bt_select.Name = "bt_select";
            this.bt_select.UseVisualStyleBackColor = false;
            this.bt_select.Click += new System.EventHandler(this.bt_select_Click);
            // 
            // bt_deselect
            // 
            resources.ApplyResources(this.bt_deselect, "bt_deselect");
            this.bt_deselect.BackColor = System.Drawing.Color.White;
            this.bt_deselect.Name = "bt_deselect";
            this.bt_deselect.UseVisualStyleBackColor = false;
            this.bt_deselect.Click += new System.EventHandler(this.bt_deselect_Click);
            // 
            // bt_annule
            // 
            resources.ApplyResources(this.bt_annule, "bt_annule");
            this.bt_annule.BackColor = System.Drawing.Color.White;
            this.bt_annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_annule.Image = global::Noemi.Properties.Resources.annuler;
            this.bt_annule.Name = "bt_annule";
            this.bt_annule.UseVisualStyleBackColor = false;
            this.bt_annule.Click += new System.EventHandler(this.bt_annuler_Click);
            // 
            // panelCbStruct
            // 
            resources.ApplyResources(this.panelCbStruct, "panelCbStruct");
            this.panelCbStruct.BackColor = System.Drawing.Color.Transparent;
            this.panelCbStruct.Name = "panelCbStruct";
            // 
            // lagAgence
            // 
            resources.ApplyResources(this.lagAgence, "lagAgence");
            this.lagAgence.Name = "lagAgence";
            // 
            // cbSociete
            // 
            resources.ApplyResources(this.cbSociete, "cbSociete");
            this.cbSociete.BackColor = System.Drawing.Color.White;
            this.cbSociete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbSociete.DropDownWidth = 250;
            this.cbSociete.FormattingEnabled = true;
            this.cbSociete.Name = "cbSociete";
            this.cbSociete.SelectedValueChanged += new System.EventHandler(this.cbSociete_SelectedValueChanged);
            // 
            // labSociete
            // 
            resources.ApplyResources(this.labSociete, "labSociete");
            this.labSociete.Name = "labSociete";
            // 
            // cbAgence
            // 
            resources.ApplyResources(this.cbAgence, "cbAgence");
            this.cbAgence.BackColor = System.Drawing.Color.White;
            this.cbAgence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbAgence.DropDownWidth = 250;
            this.cbAgence.FormattingEnabled = true;
            this.cbAgence.Name = "cbAgence";
            // 
            // GAE2_ChoixStruct
            // 
            this.AcceptButton = this.bt_OK;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_annule;
            this.Controls.Add(this.cbAgence);
            this.Controls.Add(this.lagAgence);
            this.Controls.Add(this.cbSociete);
            this.Controls.Add(this.labSociete);
            this.Controls.Add(this.panelCbStruct);
            this.Controls.Add(this.bt_annule);
            this.Controls.Add(this.bt_deselect);
            this.Controls.Add(this.bt_select);
            this.Controls.Add(this.bt_OK);
            this.Controls.Add(this.l_2);
            this.Controls.Add(this.l_1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "GAE2_ChoixStruct";
            this.ShowInTaskbar = false;
            this.ResumeLayout(false);
            this.PerformLayout();
        }


    }
}
