/*
 * Shows a transfer form for one piece list and writes it into GAE2 tables through SqlManagerGAE2,
 * either as a spec (Sp_Tet_Noemi header plus Sp_Lig_Noemi lines) or as a preparation slip
 * (BP_Tet_Noemi plus BP_Lig_Noemi). The caller builds the form with the list and the company and
 * agency texts, fills the public structures list, and calls choixType to pick the mode; for a slip
 * it also calls majInfoBP. Clicking the transfer button checks the spec code, adds up each piece's
 * counts over all structures, and drops zero and negative totals. It then builds a generated name,
 * inserts the header and one line per piece under that name, and commits. Radio buttons and the
 * two setup methods share state through fields (vent_loc, Spe_Prepa, idLivraison, transportClient)
 * that are read only when the rows are written. Closing normally hides the form instead of
 * disposing it, so the same instance keeps its values between showings.
 */
using System;
using System.Text;
using System.Resources;
using System.Reflection;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using System.Collections.Generic;

using Noemi.Metier;
using Noemi.Utilitaires;

using System.Data.SqlClient;
using System.Linq;


namespace Noemi.Presentation
{
    /// <summary>
    /// Holds the transfer choices in fields rather than reading every control at write time.
    /// vent_loc and idLivraison follow the radio buttons, Spe_Prepa and isPrepa follow choixType,
    /// and transportClient follows majInfoBP.
    /// </summary>
    public class GAE2_Transfert : System.Windows.Forms.Form
    {
        #region variable

        /// <summary>
        /// Contient les ressources des textes en différentes langues
        /// </summary>
        private ResourceManager maRM;
        /// <summary>
        /// Utilisé pour la gestion de la base de registre
        /// </summary>
        private S_WinReg winReg;
        /// <summary>
        /// liste des agences
        /// </summary>
        private List<InfoAgence> listeAgences = new List<InfoAgence>();
        /// <summary>
        /// liste des Sociétés
        /// </summary>
        private List<InfoSociete> listeSocietes = new List<InfoSociete>();
        private Societe_Agence socAg;
        /// <summary>
        /// Permet de savoir s'il s'agit d'une spécif normal ou d'un bon de préparation
        /// </summary>
        private bool isPrepa;

        private int idSociete;
        /// <summary>
        /// Delivery address choice written as BP_Ind_Adresse: 1 for client, 2 for affaire, 3 for
        /// another address. The constructor checks rb_livraisonAffaire, so it starts at 2. Only the
        /// value 3 adds the address columns to the slip header.
        /// </summary>
        private int idLivraison;
        /// <summary>
        /// "N" when the list says transport is done by us, "O" otherwise. It is set only by
        /// majInfoBP, so a slip transfer needs that call first.
        /// </summary>
        private string transportClient;
        /// <summary>
        /// Nom du fichier créé en GAE
        /// </summary>
        private string nomFichier;

        /// <summary>
        /// Numéro incrémental pour nommer les codes articles
        /// </summary>
        private int idNCAuto;

        /// <summary>
        /// Diffusion ou Location
        /// </summary>
        private string vent_loc = "L";

        /// <summary>
        /// P pour prépa - S pour spécif
        /// </summary>
        private string Spe_Prepa = "S";

        /// <summary>
        /// List supplied by the caller. Discounts, date, prepa texts and the affaire code are read
        /// from it, and after a successful transfer the generated name is appended to its
        /// observations.
        /// </summary>
        private om_Liste MaListe;
        /// <summary>
        /// liste les différentes structures présentes dans l'onglet structure
        /// </summary>
        public List<om_Structure> structures { get; set; }
        #endregion

        #region initialisation
        /// <summary>
        /// Constructeur de la classe qui fait d'initialiser les variables
        /// </summary>
        /// <param name="MaListe">Liste à transférer</param>
        /// <param name="soc">Société affichée</param>
        /// <param name="agence">Agence affichée</param>
        public GAE2_Transfert(om_Liste MaListe, string myip, string soc, string agence)
            : base()
        {
            // Translated strings for every message box and error title used below.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            // Wires the event handlers, so the Checked assignments that follow already run
            // rb_livraisonAffaire_CheckedChanged and rb_Location_CheckedChanged.
            InitializeComponent();

            // Must be set before rb_Location is checked, because that handler calls majRemise,
            // which reads MaListe.remiseL through spRemise.
            this.MaListe = MaListe;
            winReg = S_WinReg.Instance;

            socAg = new Societe_Agence();
            ToolBox.initSocieteForm(this);

            rb_livraisonAffaire.Checked = true;
            rb_Location.Checked = true;
            // Starts empty. getPiece iterates it, so the caller has to add the structures before
            // the transfer button is clicked, or the click ends with ErreurTotaleNulle.
            structures = new List<om_Structure>();


            try
            {
                // The weight option persists in the registry. A missing value (null) or "1" checks
                // the box, and any other value such as "0" unchecks it. The value is written back
                // only after a successful transfer.
                string s = winReg.getGAEReg("IsPoidsNC");
                // Coche si c'est activé ou si aucune valeur n'est dans le registre 
                if (s == null || s == "1")
                {
                    checkBoxIsPoidsNC.Checked = true;
                }
                else
                {
                    checkBoxIsPoidsNC.Checked = false;
                }
            }
            catch (Exception ex)
            {
                // A registry failure is reported and logged, but the form is still built, with the
                // checkbox in its designer state.
                NoemiError me = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.GAE_Transfert.GAE_Transfert()", ex.Message);
                me.ShowError();
                me.PushError();
            }

            initLabel(soc, agence);
        }

        /// <summary>
        /// Initalise les étiquettes de société et d'agence
        /// </summary>
        /// <param name="soc">Société</param>
        /// <param name="agence">Agence</param>
        private void initLabel(string soc, string agence)
        {
            labelSociete.Text = soc;
            labelAgence.Text = agence;
        }

        /// <summary>
        /// Lance différents affichages si s'agit spécif normal ou prepa
        /// </summary>
        /// <param name="isPrepa"></param>
        public void choixType(bool isPrepa)
        {
            // isPrepa decides whether the spec code is validated on transfer, and Spe_Prepa picks
            // the file prefix and the tables. If this is never called, both keep their defaults
            // (false, "S") and the transfer writes a spec.
            this.isPrepa = isPrepa;
            if (isPrepa)
            {
                labelType.Text = "Bon de prépa";
                groupBoxSpecif.Visible = false;
                groupBoxInfoPrepa.Visible = true;
                groupBoxObservations.Visible = true;
                Spe_Prepa = "P";
            }
            else
            {
                labelType.Text = "Spécif normale";
                groupBoxInfoPrepa.Visible = false;
                groupBoxObservations.Visible = false;
                groupBoxSpecif.Visible = true;
                Spe_Prepa = "S";
            }
        }

        /// <summary>
        /// Met à jour la remise en fonction du choix vente/location
        /// </summary>
        public void majRemise()
        {
            // Shows the discount matching the current sale/rental choice, e.g. remiseL "10" gives
            // "10 %". An empty discount gives " %".
            lbl_Remise.Text = spRemise + " %";
        }

        /// <summary>
        /// Met à jour les nouvelles informations du Bon de Prépa
        /// </summary>
        /// <param name="nature">Nature du Bon de Prépa</param>
        public void majInfoBP(string nature)
        {
            // Builds the second observation box from the list. Each non-empty part is followed by
            // a line break, and the free observations are preceded by one.
            string ouvrage = MaListe.ouvrage;
            string ref_plan = MaListe.ref_plan;
            string obs = MaListe.observations;
            string dateLiv = MaListe.dateLivraison;
            string auteur = MaListe.auteur;
            bool ppt = MaListe.transportParNosSoins;

            // nature always gets its line break, even when empty, so it always ends a line before
            // the observations.
            nature = nature + "\r\n";
            if (ouvrage != "" && ouvrage != null)
            {
                ouvrage = ouvrage + "\r\n";
            }
            if (ref_plan != "" && ref_plan != null)
            {
                ref_plan = ref_plan + "\r\n";
            }
            if (obs != "" && obs != null)
            {
                // With ouvrage "A1", auteur "X", nature "N" and obs "O", and the other parts
                // empty, the text is "A1\r\nAuteur : X\r\nN\r\n\r\nO". The leading break here
                // makes the blank line between nature and obs.
                obs = "\r\n" + obs;
            }
            if (dateLiv != "" && dateLiv != null)
            {
                dateLiv = "Livraison prévue le " + dateLiv + "\r\n";
            }
            if (auteur != "" && auteur != null)
            {
                auteur = "Auteur : " + auteur + "\r\n";
            }
            // Maps the list's flag to the O/N value of BP_Top_Transport_Assure_Par_Client:
            // transport by us means the client does not carry it, hence "N".
            if (ppt)
            {
                transportClient = "N";
            }
            else
            {
                transportClient = "O";
            }

            tb_Observation_2.Text = ouvrage + ref_plan + dateLiv + auteur + nature + obs;
            // This label is the Af_Num written in the slip header.
            labelCodeAffaire.Text = MaListe.ref_dossier;
        }

        /// <summary>
        /// Permet de vérifier si le code Affaire saisi existe dans la base
        /// </summary>
        private bool codeAffaireExistant()
        {
            // Checks whether the affaire code shown in the label exists for the agency shown in
            // labelAgence, by joining Af to Ag. Single quotes are doubled so they stay inside the
            // SQL string literals. The result is true as soon as the reader has any row.
            using (SqlManagerGAE2 mySqlManager = new SqlManagerGAE2())
            {
                string code_affaire = labelCodeAffaire.Text.Replace("'", "''");
                using (SqlDataReader mySqlDataReader = mySqlManager.select("Select Af_Num, Ag_Cod From Af " +
                " Inner Join Ag On Af.Ag_ID = Ag.Ag_ID Where af_Num = '" + code_affaire + "' And Ag_cod = '" + labelAgence.Text.Replace("'", "''") + "'"))
                {
                    if (mySqlDataReader.HasRows)
                    {
                        return true;
                    }

                    else
                    {
                        return false;
                    }
                }
            }
        }

        /// <summary>
        /// Vérifie si le code spécif saisi existe dans ma base
        /// </summary>
        private bool codeSpecifExistant()
        {
            // A spec code counts as taken if it is in Sp_Tet or in Sp_Tet_Noemi. The UNION covers
            // both tables in one query, and any row returns true.
            using (SqlManagerGAE2 mySqlManager = new SqlManagerGAE2())
            {
                string code_specif = tb_Code_Specif.Text.Replace("'", "''");
                using (SqlDataReader mySqlDataReader = mySqlManager.select("Select Sp_Cod From Sp_Tet Where Sp_Cod = '" + code_specif + "' " +
                    " Union " +
                    " Select Sp_Cod from Sp_Tet_Noemi Where Sp_Cod = '" + code_specif + "'"))
                {
                    if (mySqlDataReader.HasRows)
                    {
                        return true;
                    }

                    else
                    {
                        return false;
                    }
                }


            }
        }
        #endregion

        #region gestionnaire d'évènements
        /// <summary>
        /// Bouton qui transfère en GAE
        /// </summary>
        public Button BT_Transferer;

        /// <summary>
        /// Vérifie les champs puis écrit dans les fichiers
        /// </summary>
        private void BT_Transferer_Click(object sender, System.EventArgs e)
        {
            //Vérification des champs
            try
            {
                // Validation applies only to specs: an empty code or one already in use stops the
                // transfer and puts the focus back on the code box. Slips skip straight to the
                // pieces.
                if (!isPrepa)
                {
                    if (tb_Code_Specif.TextLength < 1)
                    {
                        MessageBox.Show(maRM.GetString("ErreurChamp") + " '" + lbl_CodeSpecif.Text + "' .",
                         maRM.GetString("Erreur"),
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Error);
                        tb_Code_Specif.Focus();
                        return;
                    }
                    else if (codeSpecifExistant())
                    {
                        MessageBox.Show(maRM.GetString("ErreurCodeSpecif"),
                            maRM.GetString("Erreur"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                        tb_Code_Specif.Focus();
                        return;
                    }
                }


            }
            catch (Exception ex)
            {
                // Any failure while checking, such as a database error in codeSpecifExistant, is
                // shown and ends the click without writing anything.
                MessageBox.Show(ex.Message);
                return;
            }

            //récupération des pièces
            Dictionary<om_Piece, int> nbPiece = getPiece();
            // Keys to drop are collected here and removed after the loop, because a Dictionary
            // cannot be changed while it is being enumerated.
            List<om_Piece> delete = new List<om_Piece>();
            // The user is asked only at the first negative total. Yes drops it and every later
            // negative without asking again, and No abandons the whole transfer. Zero totals are
            // always dropped silently.
            bool firstNeg = true;
            //gestion des pièces à 0 ou négatif
            foreach (KeyValuePair<om_Piece, int> pair in nbPiece)
            {
                if (pair.Value == 0)
                {
                    delete.Add(pair.Key);
                }
                else if (pair.Value < 0)
                {
                    if (firstNeg)
                    {
                        DialogResult dialogResult = MessageBox.Show("Vous avez un ou des totaux négatifs. \nVoulez-vous transférer sans les quantités négatives ?", maRM.GetString("Choix"), MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                        if (dialogResult == DialogResult.Yes)
                        {
                            firstNeg = false;
                            delete.Add(pair.Key);
                        }
                        else if (dialogResult == DialogResult.No)
                        {
                            return;
                        }
                    }
                    else
                    {
                        delete.Add(pair.Key);
                    }
                }
            }

            //suppression si nécessaire
            foreach (om_Piece pDel in delete)
            {
                nbPiece.Remove(pDel);
            }

            //vérification que des pièces restes sinon fin de cycle de validation
            if (nbPiece.Count < 1)
            {
                MessageBox.Show(maRM.GetString("ErreurTotaleNulle"),
                                maRM.GetString("Erreur"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error);
                this.Hide();
                return;
            }

            //écriture dans les fichiers
            try
            {
                Cursor = Cursors.WaitCursor;
                // ecrireGAE sets nomFichier before inserting, so the lines after it read the name
                // just generated.
                ecrireGAE(nbPiece);
                Cursor = Cursors.Default;
                // The generated name goes to the clipboard and is added after two line breaks to
                // the list's observations, linking the list to the rows inserted under that name.
                Clipboard.SetText(nomFichier);
                MaListe.observations = MaListe.observations + "\r\n\r\n" + nomFichier;
                MessageBox.Show(maRM.GetString("Info1TransfertGAE") + nomFichier + maRM.GetString("Info2TransfertGAE"), maRM.GetString("TransfertNOEMIGAE"), MessageBoxButtons.OK, MessageBoxIcon.Information);


                // Saves the weight option as "1" or "0" only after the inserts succeeded, which
                // the constructor reads back next time.
                winReg.setGAEReg("IsPoidsNC", (checkBoxIsPoidsNC.Checked) ? "1" : "0");


                // Goes through the FormClosing handler, which hides the form.
                Close();
            }
            catch (Exception ex)
            {
                // A failure in the write methods is rethrown to this point and reported as a GAE
                // error. The form stays open, so the user can try again.
                NoemiError me = new NoemiError(maRM.GetString("ErreurGAE"), "\nNoemi.GAE_Transfert.BT_Transferer_Click()", ex.Message);
                me.ShowError();
                me.PushError();
            }
        }

        /// <summary>
        /// Remplace les caractéres spéciaux et met à jour pour éviter le texte en surbrillance
        /// </summary>
        private void tb_TextChanged(object sender, System.EventArgs e)
        {
            // Handles TextChanged for the spec code and label and for the postcode and city boxes.
            // The text passes through ToolBox.remplaceCaractSpe and is upper-cased, so lower-case
            // letters become capitals as they are typed.
            TextBox tb = (TextBox)sender;

            tb.Text = ToolBox.remplaceCaractSpe(tb.Text).ToUpper();
            // Assigning Text moves the caret. A start beyond the text length is clamped to the
            // end, so typing continues after the last character with nothing selected.
            tb.SelectionStart = Int32.MaxValue;
        }

        /// <summary>
        /// Choix de location
        /// </summary>
        /// <param name="sender">rb_Location</param>
        private void rb_Location_CheckedChanged(object sender, System.EventArgs e)
        {
            // CheckedChanged also fires when this button is unchecked, not only when it is
            // checked. Both vent_loc and the shown discount feed spRemise and the choice of line
            // tariff.
            vent_loc = "L";
            majRemise();
        }

        /// <summary>
        /// Choix vente
        /// </summary>
        /// <param name="sender">rb_Vente</param>
        private void rb_Vente_CheckedChanged(object sender, System.EventArgs e)
        {
            vent_loc = "V";
            majRemise();
        }

        /// <summary>
        /// Choix client
        /// </summary>
        /// <param name="sender">rb_livraisonClient</param>
        private void rb_livraisonClient_CheckedChanged(object sender, System.EventArgs e)
        {
            // Like the other delivery handlers, this runs on uncheck as well as check.
            idLivraison = 1;
        }

        /// <summary>
        /// Choix Affaire
        /// </summary>
        /// <param name="sender">rb_livraisonAffaire</param>
        private void rb_livraisonAffaire_CheckedChanged(object sender, System.EventArgs e)
        {
            idLivraison = 2;
        }

        /// <summary>
        /// Choix autre + affichage
        /// </summary>
        /// <param name="sender">rb_livraisonAutre</param>
        private void rb_livraisonAutre_CheckedChanged(object sender, System.EventArgs e)
        {
            idLivraison = 3;
            // Reads Checked because this handler also runs when the button is unchecked: the
            // address boxes are enabled only while "other address" is selected, and disabled when
            // another choice is made.
            bool b = rb_livraisonAutre.Checked;
            tb_Adresse1.Enabled = b;
            tb_Adresse2.Enabled = b;
            tb_Adresse3.Enabled = b;
            tb_Adresse4.Enabled = b;
            tb_Adresse5.Enabled = b;
            tb_AdresseCP.Enabled = b;
            tb_AdresseVille.Enabled = b;
        }


        /// <summary>
        /// fermeture du formulaire
        /// </summary>
        private void GAE_Fm_Transfert_NOEMI_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing only hides the form, so the same instance and the field values can be shown
            // again. Close() in the transfer handler also goes through here. Under Mono a modal
            // form hidden as it closes leaves the windows under it disabled: there it closes as a
            // modal form does, hidden and kept.
            if (Modal && Type.GetType("Mono.Runtime") != null) return;
            e.Cancel = true;
            Hide();
        }
        #endregion

        #region ecriture fichiers et formatage

        /// <summary>
        /// Formate le texte en fonction de la taille donnée
        /// Coupe simplement le texte si il est trop gros (sur les premiers caractères)
        /// </summary>
        private string formater_longueur(string texte, int longueur)
        {
            // Keeps the first characters only: "ABCDEFGH" with length 6 gives "ABCDEF". Shorter
            // text is returned unchanged.
            if (texte.Length > longueur)
            {
                texte = texte.Substring(0, longueur);
            }
            return texte;
        }

        /// <summary>
        /// Renvoi un nouveau code si le code n'est pas valide
        /// </summary>
        private string verifCodeArt(string code, List<string> lRef)
        {
            string retour;
            // A code accepted by ToolBox.CodeGAEValide is kept as is. Otherwise a code is
            // generated from "NC" and the counter padded to four digits, skipping any value that
            // is already a piece reference in lRef.
            if (ToolBox.CodeGAEValide(code))
            {
                retour = code;
            }
            else
            {
                do
                {
                    // With idNCAuto at 5000 this gives "NC5000", then the counter becomes 5001. If
                    // a piece already has "NC5000" as its reference, the loop runs again and
                    // returns "NC5001". Because the counter only grows during one write, two
                    // invalid pieces never get the same generated code.
                    retour = "NC" + (idNCAuto).ToString().PadLeft(4, '0');
                    idNCAuto++;
                } while (lRef.Contains(retour));
            }

            return retour;
        }

        /// <summary>
        /// Decoupe sur l'espace et renvoi le premier élément
        /// </summary>
        private string decoupage(string psplit)
        {
            // Keeps the text before the first space: "AG1 Nord" gives "AG1". Text without a space
            // is returned whole.
            return psplit.Split(' ')[0];
        }

        /// <summary>
        /// Ecriture dans les fichiers
        /// </summary>
        /// <param name="nbPiece">Liste des informations</param>
        private void ecrireGAE(Dictionary<om_Piece, int> nbPiece)
        {
            // The name must be generated before either write method runs, because both use
            // nomFichier as Noemi_Num on the header and on every line.
            if (Spe_Prepa == "S")
            {
                getGAEFileName("SP");
                ecrireFichierSpeGAE2(nbPiece);

            }
            else
            {
                getGAEFileName("BP");
                ecrireFichierPrepaGAE2(nbPiece);
            }
        }

        /// <summary>
        /// recupere les pièces de l'ensemble des structure dans les structures dans une liste
        /// </summary>
        private Dictionary<om_Piece, int> getPiece()
        {
            // Adds up counts per piece over all structures. Pieces are matched by om_Piece's own
            // equality, as the Dictionary uses it. For example, a piece counted 3 in one structure
            // and -1 in another totals 2. An empty structures list gives an empty dictionary.
            Dictionary<om_Piece, int> nbPiece = new Dictionary<om_Piece, int>();
            foreach (om_Structure str in structures)
            {
                foreach (om_Structure.CompteurPiece pCompt in str.mesCompteursPiece)
                {
                    if (nbPiece.ContainsKey(pCompt.piece))
                    {
                        nbPiece[pCompt.piece] += pCompt.nombreTotal;
                    }
                    else
                    {
                        nbPiece.Add(pCompt.piece, pCompt.nombreTotal);
                    }
                }
            }
            return nbPiece;
        }

        /// <summary>
        /// Génère le nom du fichier GAE grâce au nom des champs de prépa du bon de transfert
        /// </summary>
        /// <param name="type">S'il s'agit d'une spécif normale ou d'un bon de prépa (Valeurs : SP ou BP )</param>
        private string getGAEFileName(string type)
        {
            // The name is the agency code, the type from codType, the date as yyMMdd, and the
            // seconds elapsed since midnight without padding. At 09:05:07 the seconds part is
            // 9*3600+5*60+7 = 32707, so a spec for agency "AG1 Nord" is named "AG1SP", then six
            // date digits, then "32707". Before 00:00:10 the seconds part has a single digit.
            nomFichier = codSocAg + codType;
            DateTime dt = DateTime.Now;
            nomFichier += dt.ToString("yyMMdd") + (dt.Hour * 3600 + dt.Minute * 60 + dt.Second).ToString();
            return nomFichier;
        }

        /// <summary>
        /// Retourne le code Societe en utilisant le champ Soc de la partie préparation du bon de transfert
        /// </summary>
        private string codSoc
        {
            // Gives Soc_Cod: the first word of the company label set by initLabel.
            get { return decoupage(labelSociete.Text); }
        }

        /// <summary>
        /// Retourne le code Agence en utilisant le champ Ag de la partie préparation du bon de transfert
        /// </summary>
        private string codSocAg
        {
            // Gives Ag_Cod and the start of the generated name: the first word of the agency
            // label.
            get { return decoupage(labelAgence.Text); }
        }

        /// <summary>
        /// Retourne le code Type (SP ou BP)
        /// </summary>
        private string codType
        {
            // "SP" while Spe_Prepa is "S", "BP" for any other value, which choixType sets to "P".
            get { return (Spe_Prepa == "S") ? "SP" : "BP"; }
        }

        /// <summary>
        /// Code de la spécif
        /// </summary>
        private string spCod
        {
            get
            {
                // Sp_Cod is limited to 16 characters. The existence check in the click handler
                // reads the full text box.
                return formater_longueur(tb_Code_Specif.Text, 16);
            }
        }

        /// <summary>
        /// Libelle de la spécif
        /// </summary>
        private string spLib
        {
            get
            {
                // Sp_Lib is limited to 128 characters.
                return formater_longueur(tb_Lib_Specif.Text, 128);
            }
        }

        /// <summary>
        /// Remise en fonction de l'état vente/location
        /// </summary>
        private string spRemise
        {
            get
            {
                // Any value of vent_loc other than "L" selects the sale discount.
                if (vent_loc == "L")
                {
                    return MaListe.remiseL;
                }
                else
                {
                    return MaListe.remiseV;
                }
            }
        }

        /// <summary>
        /// Texte de début
        /// </summary>
        private string SpTexteDebut
        {
            get
            {
                // The start and end texts are each limited to 4000 characters.
                return formater_longueur(tb_SpTexteDebut.Text, 4000);
            }
        }

        /// <summary>
        /// Texte de fin
        /// </summary>
        private string SpTexteFin
        {
            get
            {
                return formater_longueur(tb_SpTexteFin.Text, 4000);
            }
        }

        /// <summary>
        /// Ecriture dans le fichier de spécif
        /// </summary>
        private void ecrireFichierSpeGAE2(Dictionary<om_Piece, int> nbPiece)
        {
            try
            {
                // Converts the list date with the French culture, so the text does not depend on
                // the culture of the machine.
                System.Globalization.CultureInfo fr_FR = new System.Globalization.CultureInfo("fr-FR");

                // One manager instance carries the header and all the lines. Commit is reached
                // only after every insert, so an exception skips it.
                using (SqlManagerGAE2 mySQLManagerGAE2 = new SqlManagerGAE2())
                {
                    // Table tete de spécif
                    List<string> colonnes = new List<string>() {
                        "Noemi_Num",
                        "Soc_Cod",
                        "Ag_Cod",
                        "Sp_Cod",
                        "Sp_Lib",
                        "Sp_Loc_Ou_Vente",
                        "Sp_Dat_Tarif",
                        "Uti_Cod_Cre"
                    };

                    // Values match colonnes by position. Every optional column added below is
                    // paired with its value in the same block to keep the two lists aligned.
                    List<string> valeurs = new List<string>() {
                        nomFichier,
                        codSoc,
                        codSocAg,

                        spCod,
                        spLib,
                        vent_loc,
                        MaListe.date.ToString(fr_FR),
                        ToolBox.getUserName()
                    };

                    // Champ facultatif
                    if (!string.IsNullOrEmpty(spRemise))
                    {
                        colonnes.Add("Sp_Taux_Remise");
                        // Decimal commas become points: a discount of "12,5" is sent as "12.5".
                        valeurs.Add(this.spRemise.Replace(',', '.'));
                    }

                    if (!string.IsNullOrEmpty(this.SpTexteDebut))
                    {
                        colonnes.Add("Sp_Texte_Debut");
                        valeurs.Add(SpTexteDebut);
                    }

                    if (!string.IsNullOrEmpty(this.SpTexteFin))
                    {
                        colonnes.Add("Sp_Texte_Fin");
                        valeurs.Add(SpTexteFin);
                    }

                    mySQLManagerGAE2.insert("Sp_Tet_Noemi", colonnes, valeurs);


                    // Ligne
                    idNCAuto = 5000;

                    // Every piece reference is collected before any code is generated, so a
                    // generated NC code can never repeat a reference already in this transfer.
                    List<string> listRef = new List<string>();
                    foreach (om_Piece safePiece in nbPiece.Keys)
                    {
                        listRef.Add(safePiece.RefUser);
                    }


                    foreach (KeyValuePair<om_Piece, int> kvp in nbPiece)
                    {

                        // Article codes are cut to 6 characters, which a generated "NC" plus four
                        // digits fits exactly, and designations are cut to 32.
                        string codArt = formater_longueur(verifCodeArt(kvp.Key.RefUser, listRef), 6);
                        string libArt = formater_longueur(kvp.Key.Designation, 32);
                        string nbSpArt = kvp.Value.ToString();
                        // The line tariff follows the same sale/rental choice as the header, and
                        // its decimal comma is replaced below like the other numbers.
                        string tarifArt = (vent_loc == "L") ? kvp.Key.PrixLocHT.ToString() : kvp.Key.PrixVenteHT.ToString();


                        List<string> colonnesLigne = new List<string>() {
                            "Noemi_Num",
                            "Art_Cod",
                            "Sp_Qte",
                            "Art_Lib",
                            "Art_Tarif_NC"
                        };

                        List<string> valeursLigne = new List<string>() {
                            nomFichier,
                            codArt,
                            nbSpArt.Replace(',', '.'),
                            libArt,
                            tarifArt.Replace(',', '.')
                        };


                        // Weight is sent only when the checkbox is ticked, and the column is added
                        // together with its value to keep both lists aligned.
                        if (checkBoxIsPoidsNC.Checked)
                        {
                            colonnesLigne.Add("Art_Poids");
                            valeursLigne.Add(kvp.Key.Poids.ToString().Replace(',', '.'));
                        }




                        mySQLManagerGAE2.insert("Sp_Lig_Noemi", colonnesLigne, valeursLigne);

                    }

                    mySQLManagerGAE2.Commit();
                }

            }
            catch (Exception ex)
            {
                // Hands the failure to BT_Transferer_Click, which reports it and leaves the form
                // open.
                throw ex;
            }
        }

        /// <summary>
        /// Ecriture dans le fichier de Bon de prépa
        /// </summary>
        private void ecrireFichierPrepaGAE2(Dictionary<om_Piece, int> nbPiece)
        {

            try
            {
                System.Globalization.CultureInfo fr_FR = new System.Globalization.CultureInfo("fr-FR");

                using (SqlManagerGAE2 mySQLManagerGAE2 = new SqlManagerGAE2())
                {
                    // Table tete de bon de prépa
                    List<string> colonnes = new List<string>() {
                        "Noemi_Num",
                        "Soc_Cod",
                        "Ag_Cod",
                        "Af_Num",
                        "BP_Ind_Adresse",
                        "BP_Top_Transport_Assure_Par_Client",       
                        "BP_Obs",
                        "BP_Obs_A_Afficher_Dans_BM",
                        "Uti_Cod_Cre"
                    };

                    // Values line up with the column list above. The address indicator is 1, 2 or
                    // 3 from the delivery buttons, and the observations come from the two text
                    // boxes, the second filled by majInfoBP.
                    List<string> valeurs = new List<string>() {
                        nomFichier,
                        codSoc,
                        codSocAg,

                        labelCodeAffaire.Text,
                        idLivraison.ToString(),
                        transportClient,
                        tb_Observation_1.Text,
                        tb_Observation_2.Text,
                        ToolBox.getUserName()

                    };

                    // champ facultatif
                    if (idLivraison == 3)
                    {
                        colonnes.Add("BP_Adr_Ligne_1");
                        valeurs.Add(tb_Adresse1.Text);
                        colonnes.Add("BP_Adr_Ligne_2");
                        valeurs.Add(tb_Adresse2.Text);
                        colonnes.Add("BP_Adr_Ligne_3");
                        valeurs.Add(tb_Adresse3.Text);
                        colonnes.Add("BP_Adr_Ligne_4");
                        valeurs.Add(tb_Adresse4.Text);
                        colonnes.Add("BP_Adr_Ligne_5");
                        valeurs.Add(tb_Adresse5.Text);
                        colonnes.Add("BP_Adr_Cod_Postal");
                        valeurs.Add(tb_AdresseCP.Text);
                        colonnes.Add("BP_Adr_Ville");
                        valeurs.Add(tb_AdresseVille.Text);
                    }


                    mySQLManagerGAE2.insert("BP_Tet_Noemi", colonnes, valeurs);



                    // Ligne
                    idNCAuto = 5000;

                    List<string> listRef = new List<string>();
                    foreach (om_Piece safePiece in nbPiece.Keys)
                    {
                        listRef.Add(safePiece.RefUser);
                    }


                    foreach (KeyValuePair<om_Piece, int> kvp in nbPiece)
                    {
                        // Same code and length rules as spec lines, but slip lines carry no tariff
                        // column.
                        string codArt = formater_longueur(verifCodeArt(kvp.Key.RefUser, listRef), 6);
                        string libArt = formater_longueur(kvp.Key.Designation, 32);
                        string nbSpArt = kvp.Value.ToString();

                        List<string> colonnesLigne = new List<string>() {
                            "Noemi_Num",
                            "Art_Cod",
                            "BP_Qte",
                            "Art_Lib"
                        };

                        List<string> valeursLigne = new List<string>() {
                                nomFichier,
                                codArt,
                                nbSpArt.Replace(',', '.'),
                                libArt
                            };

                        // The weight option applies to slip lines too.
                        if (checkBoxIsPoidsNC.Checked)
                        {
                            colonnesLigne.Add("Art_Poids");
                            valeursLigne.Add(kvp.Key.Poids.ToString().Replace(',', '.'));
                        }

                        mySQLManagerGAE2.insert("BP_Lig_Noemi", colonnesLigne, valeursLigne);

                    }

                    // Commit follows the header and all the lines. An exception before it skips it
                    // and is passed on to the click handler.
                    mySQLManagerGAE2.Commit();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }



        }

        #endregion

        private System.Windows.Forms.Label lbl_CodeSociete;
        private System.Windows.Forms.Label lbl_CodeCentre;
        private System.Windows.Forms.GroupBox groupBoxSpecif;
        private System.Windows.Forms.Label lbl_MaxiCarac;
        private System.Windows.Forms.Label lbl_LibSpecif;
        private System.Windows.Forms.Label lbl_CodeSpecif;
        private System.Windows.Forms.Label lbl_Fac1;
        private System.Windows.Forms.Label lbl_TextDebut;
        private System.Windows.Forms.GroupBox gb_LocVente;
        private System.Windows.Forms.Label lbl_Remise;
        private System.Windows.Forms.Label lbl_RemiseText;
        private System.Windows.Forms.RadioButton rb_Vente;
        private System.Windows.Forms.RadioButton rb_Location;
        private System.Windows.Forms.TextBox tb_Lib_Specif;
        private System.Windows.Forms.TextBox tb_Code_Specif;
        private System.Windows.Forms.TextBox tb_SpTexteDebut;
        private System.Windows.Forms.TextBox tb_SpTexteFin;
        private System.Windows.Forms.Label lbl_Fac2;
        private System.Windows.Forms.Label lbl_FinSpecif;
        private System.Windows.Forms.GroupBox groupBoxInfoPrepa;
        private System.Windows.Forms.GroupBox gb_Livraison;
        private System.Windows.Forms.TextBox tb_Adresse5;
        private System.Windows.Forms.TextBox tb_Adresse4;
        private System.Windows.Forms.TextBox tb_Adresse3;
        private System.Windows.Forms.TextBox tb_Adresse2;
        private System.Windows.Forms.TextBox tb_Adresse1;
        private System.Windows.Forms.Label lbl_Adresse5;
        private System.Windows.Forms.Label lbl_Adresse4;
        private System.Windows.Forms.Label lbl_Adresse3;
        private System.Windows.Forms.Label lbl_Adresse2;
        private System.Windows.Forms.Label lbl_Adresse1;
        private System.Windows.Forms.Label lbl_Fac;
        private System.Windows.Forms.Label lbl_AdresseLivraison;
        private System.Windows.Forms.RadioButton rb_livraisonAutre;
        private System.Windows.Forms.RadioButton rb_livraisonAffaire;
        private System.Windows.Forms.RadioButton rb_livraisonClient;
        private System.Windows.Forms.Label lbl_CodeAffaire;
        private System.Windows.Forms.GroupBox groupBoxObservations;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox tb_Observation_2;
        private System.Windows.Forms.TextBox tb_Observation_1;
        /// <summary>
        /// Adds the Art_Poids column to every line when ticked. Its state is loaded from and saved
        /// to the registry.
        /// </summary>
        private System.Windows.Forms.CheckBox checkBoxIsPoidsNC;
        private System.Windows.Forms.TextBox tb_AdresseVille;
        private System.Windows.Forms.TextBox tb_AdresseCP;
        private System.Windows.Forms.Label lbl_AdresseVille;
        private System.Windows.Forms.Label lbl_AdresseCP;
        /// <summary>
        /// Shows the affaire code from majInfoBP, which becomes Af_Num.
        /// </summary>
        private System.Windows.Forms.Label labelCodeAffaire;
        /// <summary>
        /// The company and agency labels set by initLabel are the source of codSoc and codSocAg, so
        /// their first word must be the code.
        /// </summary>
        private System.Windows.Forms.Label labelSociete;
        private System.Windows.Forms.Label labelAgence;
        private System.Windows.Forms.Label labelType;

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Disposes the designer container when one exists, then lets the base Form dispose the
        /// controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Texts, positions and sizes come from the form's resources through ApplyResources. Here
        /// are hooked the transfer click, the sale/rental and delivery buttons, FormClosing, and
        /// tb_TextChanged on only four boxes (spec code, spec label, postcode, city); the five
        /// address lines are not hooked.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GAE2_Transfert));
            this.lbl_CodeSociete = new System.Windows.Forms.Label();
            this.lbl_CodeCentre = new System.Windows.Forms.Label();
            this.BT_Transferer = new System.Windows.Forms.Button();
            this.groupBoxSpecif = new System.Windows.Forms.GroupBox();
            this.tb_SpTexteFin = new System.Windows.Forms.TextBox();
            this.lbl_Fac2 = new System.Windows.Forms.Label();
            this.lbl_FinSpecif = new System.Windows.Forms.Label();
            this.tb_SpTexteDebut = new System.Windows.Forms.TextBox();
            this.lbl_Fac1 = new System.Windows.Forms.Label();
            this.lbl_TextDebut = new System.Windows.Forms.Label();
            this.gb_LocVente = new System.Windows.Forms.GroupBox();
            this.lbl_Remise = new System.Windows.Forms.Label();
            this.lbl_RemiseText = new System.Windows.Forms.Label();
            this.rb_Vente = new System.Windows.Forms.RadioButton();
            this.rb_Location = new System.Windows.Forms.RadioButton();
            this.tb_Lib_Specif = new System.Windows.Forms.TextBox();
            this.tb_Code_Specif = new System.Windows.Forms.TextBox();
            this.lbl_MaxiCarac = new System.Windows.Forms.Label();
            this.lbl_LibSpecif = new System.Windows.Forms.Label();
            this.lbl_CodeSpecif = new System.Windows.Forms.Label();
            this.groupBoxObservations = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.tb_Observation_2 = new System.Windows.Forms.TextBox();
            this.tb_Observation_1 = new System.Windows.Forms.TextBox();
            this.groupBoxInfoPrepa = new System.Windows.Forms.GroupBox();
            this.labelCodeAffaire = new System.Windows.Forms.Label();
            this.gb_Livraison = new System.Windows.Forms.GroupBox();
            this.lbl_AdresseVille = new System.Windows.Forms.Label();
            this.lbl_AdresseCP = new System.Windows.Forms.Label();
            this.tb_AdresseVille = new System.Windows.Forms.TextBox();
            this.tb_AdresseCP = new System.Windows.Forms.TextBox();
            this.tb_Adresse5 = new System.Windows.Forms.TextBox();
            this.tb_Adresse4 = new System.Windows.Forms.TextBox();
            this.tb_Adresse3 = new System.Windows.Forms.TextBox();
            this.tb_Adresse2 = new System.Windows.Forms.TextBox();
            this.tb_Adresse1 = new System.Windows.Forms.TextBox();
            this.lbl_Adresse5 = new System.Windows.Forms.Label();
            this.lbl_Adresse4 = new System.Windows.Forms.Label();
            this.lbl_Adresse3 = new System.Windows.Forms.Label();
            this.lbl_Adresse2 = new System.Windows.Forms.Label();
            this.lbl_Adresse1 = new System.Windows.Forms.Label();
            this.lbl_Fac = new System.Windows.Forms.Label();
            this.lbl_AdresseLivraison = new System.Windows.Forms.Label();
            this.rb_livraisonAutre = new System.Windows.Forms.RadioButton();
            this.rb_livraisonAffaire = new System.Windows.Forms.RadioButton();
            this.rb_livraisonClient = new System.Windows.Forms.RadioButton();
            this.lbl_CodeAffaire = new System.Windows.Forms.Label();
            this.checkBoxIsPoidsNC = new System.Windows.Forms.CheckBox();
            this.labelSociete = new System.Windows.Forms.Label();
            this.labelAgence = new System.Windows.Forms.Label();
            this.labelType = new System.Windows.Forms.Label();
            this.groupBoxSpecif.SuspendLayout();
            this.gb_LocVente.SuspendLayout();
            this.groupBoxObservations.SuspendLayout();
            this.groupBoxInfoPrepa.SuspendLayout();
            this.gb_Livraison.SuspendLayout();
            this.SuspendLayout();
            // 
            // lbl_CodeSociete
            // 
            resources.ApplyResources(this.lbl_CodeSociete, "lbl_CodeSociete");
            this.lbl_CodeSociete.BackColor = System.Drawing.Color.Transparent;
            this.lbl_CodeSociete.Name = "lbl_CodeSociete";
            // 
            // lbl_CodeCentre
            // 
            resources.ApplyResources(this.lbl_CodeCentre, "lbl_CodeCentre");
            this.lbl_CodeCentre.BackColor = System.Drawing.Color.Transparent;
            this.lbl_CodeCentre.Name = "lbl_CodeCentre";
            // 
            // BT_Transferer
            // 
            this.BT_Transferer.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_Transferer, "BT_Transferer");
            this.BT_Transferer.Image = global::Noemi.Properties.Resources.ok_32;
            this.BT_Transferer.Name = "BT_Transferer";
            this.BT_Transferer.UseVisualStyleBackColor = false;
            this.BT_Transferer.Click += new System.EventHandler(this.BT_Transferer_Click);
            // 
            // groupBoxSpecif
            // 
            this.groupBoxSpecif.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxSpecif.Controls.Add(this.tb_SpTexteFin);
            this.groupBoxSpecif.Controls.Add(this.lbl_Fac2);
            this.groupBoxSpecif.Controls.Add(this.lbl_FinSpecif);
            this.groupBoxSpecif.Controls.Add(this.tb_SpTexteDebut);
            this.groupBoxSpecif.Controls.Add(this.lbl_Fac1);
            this.groupBoxSpecif.Controls.Add(this.lbl_TextDebut);
            this.groupBoxSpecif.Controls.Add(this.gb_LocVente);
            this.groupBoxSpecif.Controls.Add(this.tb_Lib_Specif);
            this.groupBoxSpecif.Controls.Add(this.tb_Code_Specif);
            this.groupBoxSpecif.Controls.Add(this.lbl_MaxiCarac);
            this.groupBoxSpecif.Controls.Add(this.lbl_LibSpecif);
            this.groupBoxSpecif.Controls.Add(this.lbl_CodeSpecif);
            resources.ApplyResources(this.groupBoxSpecif, "groupBoxSpecif");
            this.groupBoxSpecif.Name = "groupBoxSpecif";
            this.groupBoxSpecif.TabStop = false;
            // 
            // tb_SpTexteFin
            // 
            resources.ApplyResources(this.tb_SpTexteFin, "tb_SpTexteFin");
            this.tb_SpTexteFin.Name = "tb_SpTexteFin";
            // 
            // lbl_Fac2
            // 
            resources.ApplyResources(this.lbl_Fac2, "lbl_Fac2");
            this.lbl_Fac2.Name = "lbl_Fac2";
            // 
            // lbl_FinSpecif
            // 
            resources.ApplyResources(this.lbl_FinSpecif, "lbl_FinSpecif");
            this.lbl_FinSpecif.Name = "lbl_FinSpecif";
            // 
            // tb_SpTexteDebut
            // 
            resources.ApplyResources(this.tb_SpTexteDebut, "tb_SpTexteDebut");
            this.tb_SpTexteDebut.Name = "tb_SpTexteDebut";
            // 
            // lbl_Fac1
            // 
            resources.ApplyResources(this.lbl_Fac1, "lbl_Fac1");
            this.lbl_Fac1.Name = "lbl_Fac1";
            // 
            // lbl_TextDebut
            // 
            resources.ApplyResources(this.lbl_TextDebut, "lbl_TextDebut");
            this.lbl_TextDebut.Name = "lbl_TextDebut";
            // 
            // gb_LocVente
            // 
            this.gb_LocVente.Controls.Add(this.lbl_Remise);
            this.gb_LocVente.Controls.Add(this.lbl_RemiseText);
            this.gb_LocVente.Controls.Add(this.rb_Vente);
            this.gb_LocVente.Controls.Add(this.rb_Location);
            resources.ApplyResources(this.gb_LocVente, "gb_LocVente");
            this.gb_LocVente.Name = "gb_LocVente";
            this.gb_LocVente.TabStop = false;
            // 
            // lbl_Remise
            // 
            resources.ApplyResources(this.lbl_Remise, "lbl_Remise");
            this.lbl_Remise.Name = "lbl_Remise";
            // 
            // lbl_RemiseText
            // 
            resources.ApplyResources(this.lbl_RemiseText, "lbl_RemiseText");
            this.lbl_RemiseText.Name = "lbl_RemiseText";
            // 
            // rb_Vente
            // 
            resources.ApplyResources(this.rb_Vente, "rb_Vente");
            this.rb_Vente.Name = "rb_Vente";
            this.rb_Vente.UseVisualStyleBackColor = true;
            this.rb_Vente.CheckedChanged += new System.EventHandler(this.rb_Vente_CheckedChanged);
            // 
            // rb_Location
            // 
            resources.ApplyResources(this.rb_Location, "rb_Location");
            this.rb_Location.Name = "rb_Location";
            this.rb_Location.UseVisualStyleBackColor = true;
            this.rb_Location.CheckedChanged += new System.EventHandler(this.rb_Location_CheckedChanged);
            // 
            // tb_Lib_Specif
            // 
            resources.ApplyResources(this.tb_Lib_Specif, "tb_Lib_Specif");
            this.tb_Lib_Specif.Name = "tb_Lib_Specif";
            this.tb_Lib_Specif.TextChanged += new System.EventHandler(this.tb_TextChanged);
            // 
            // tb_Code_Specif
            // 
            resources.ApplyResources(this.tb_Code_Specif, "tb_Code_Specif");
            this.tb_Code_Specif.Name = "tb_Code_Specif";
            this.tb_Code_Specif.TextChanged += new System.EventHandler(this.tb_TextChanged);
            // 
            // lbl_MaxiCarac
            // 
            resources.ApplyResources(this.lbl_MaxiCarac, "lbl_MaxiCarac");
            this.lbl_MaxiCarac.Name = "lbl_MaxiCarac";
            // 
            // lbl_LibSpecif
            // 
            resources.ApplyResources(this.lbl_LibSpecif, "lbl_LibSpecif");
            this.lbl_LibSpecif.Name = "lbl_LibSpecif";
            // 
            // lbl_CodeSpecif
            // 
            resources.ApplyResources(this.lbl_CodeSpecif, "lbl_CodeSpecif");
            this.lbl_CodeSpecif.Name = "lbl_CodeSpecif";
            // 
            // groupBoxObservations
            // 
            this.groupBoxObservations.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxObservations.Controls.Add(this.label2);
            this.groupBoxObservations.Controls.Add(this.label1);
            this.groupBoxObservations.Controls.Add(this.tb_Observation_2);
            this.groupBoxObservations.Controls.Add(this.tb_Observation_1);
            resources.ApplyResources(this.groupBoxObservations, "groupBoxObservations");
            this.groupBoxObservations.Name = "groupBoxObservations";
            this.groupBoxObservations.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // tb_Observation_2
            // 
            resources.ApplyResources(this.tb_Observation_2, "tb_Observation_2");
            this.tb_Observation_2.Name = "tb_Observation_2";
            // 
            // tb_Observation_1
            // 
            resources.ApplyResources(this.tb_Observation_1, "tb_Observation_1");
            this.tb_Observation_1.Name = "tb_Observation_1";
            // 
            // groupBoxInfoPrepa
            // 
            this.groupBoxInfoPrepa.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxInfoPrepa.Controls.Add(this.labelCodeAffaire);
            this.groupBoxInfoPrepa.Controls.Add(this.gb_Livraison);
            this.groupBoxInfoPrepa.Controls.Add(this.lbl_CodeAffaire);
            resources.ApplyResources(this.groupBoxInfoPrepa, "groupBoxInfoPrepa");
            this.groupBoxInfoPrepa.Name = "groupBoxInfoPrepa";
            this.groupBoxInfoPrepa.TabStop = false;
            // 
            // labelCodeAffaire
            // 
            resources.ApplyResources(this.labelCodeAffaire, "labelCodeAffaire");
            this.labelCodeAffaire.Name = "labelCodeAffaire";
            // 
            // gb_Livraison
            // 
            this.gb_Livraison.Controls.Add(this.lbl_AdresseVille);
            this.gb_Livraison.Controls.Add(this.lbl_AdresseCP);
            this.gb_Livraison.Controls.Add(this.tb_AdresseVille);
            this.gb_Livraison.Controls.Add(this.tb_AdresseCP);
            this.gb_Livraison.Controls.Add(this.tb_Adresse5);
            this.gb_Livraison.Controls.Add(this.tb_Adresse4);
            this.gb_Livraison.Controls.Add(this.tb_Adresse3);
            this.gb_Livraison.Controls.Add(this.tb_Adresse2);
            this.gb_Livraison.Controls.Add(this.tb_Adresse1);
            this.gb_Livraison.Controls.Add(this.lbl_Adresse5);
            this.gb_Livraison.Controls.Add(this.lbl_Adresse4);
            this.gb_Livraison.Controls.Add(this.lbl_Adresse3);
            this.gb_Livraison.Controls.Add(this.lbl_Adresse2);
            this.gb_Livraison.Controls.Add(this.lbl_Adresse1);
            this.gb_Livraison.Controls.Add(this.lbl_Fac);
            this.gb_Livraison.Controls.Add(this.lbl_AdresseLivraison);
            this.gb_Livraison.Controls.Add(this.rb_livraisonAutre);
            this.gb_Livraison.Controls.Add(this.rb_livraisonAffaire);
            this.gb_Livraison.Controls.Add(this.rb_livraisonClient);
            resources.ApplyResources(this.gb_Livraison, "gb_Livraison");
            this.gb_Livraison.Name = "gb_Livraison";
            this.gb_Livraison.TabStop = false;
            // 
            // lbl_AdresseVille
            // 
            resources.ApplyResources(this.lbl_AdresseVille, "lbl_AdresseVille");
            this.lbl_AdresseVille.Name = "lbl_AdresseVille";
            // 
            // lbl_AdresseCP
            // 
            resources.ApplyResources(this.lbl_AdresseCP, "lbl_AdresseCP");
            this.lbl_AdresseCP.Name = "lbl_AdresseCP";
            // 
            // tb_AdresseVille
            // 
            resources.ApplyResources(this.tb_AdresseVille, "tb_AdresseVille");
            this.tb_AdresseVille.Name = "tb_AdresseVille";
            this.tb_AdresseVille.TextChanged += new System.EventHandler(this.tb_TextChanged);
            // 
            // tb_AdresseCP
            // 
            resources.ApplyResources(this.tb_AdresseCP, "tb_AdresseCP");
            this.tb_AdresseCP.Name = "tb_AdresseCP";
            this.tb_AdresseCP.TextChanged += new System.EventHandler(this.tb_TextChanged);
            // 
            // tb_Adresse5
            // 
            resources.ApplyResources(this.tb_Adresse5, "tb_Adresse5");
            this.tb_Adresse5.Name = "tb_Adresse5";
            // 
            // tb_Adresse4
            // 
            resources.ApplyResources(this.tb_Adresse4, "tb_Adresse4");
            this.tb_Adresse4.Name = "tb_Adresse4";
            // 
            // tb_Adresse3
            // 
            resources.ApplyResources(this.tb_Adresse3, "tb_Adresse3");
            this.tb_Adresse3.Name = "tb_Adresse3";
            // 
            // tb_Adresse2
            // 
            resources.ApplyResources(this.tb_Adresse2, "tb_Adresse2");
            this.tb_Adresse2.Name = "tb_Adresse2";
            // 
            // tb_Adresse1
            // 
            resources.ApplyResources(this.tb_Adresse1, "tb_Adresse1");
            this.tb_Adresse1.Name = "tb_Adresse1";
            // 
            // lbl_Adresse5
            // 
            resources.ApplyResources(this.lbl_Adresse5, "lbl_Adresse5");
            this.lbl_Adresse5.Name = "lbl_Adresse5";
            // 
            // lbl_Adresse4
            // 
            resources.ApplyResources(this.lbl_Adresse4, "lbl_Adresse4");
            this.lbl_Adresse4.Name = "lbl_Adresse4";
            // 
            // lbl_Adresse3
            // 
            resources.ApplyResources(this.lbl_Adresse3, "lbl_Adresse3");
            this.lbl_Adresse3.Name = "lbl_Adresse3";
            // 
            // lbl_Adresse2
            // 
            resources.ApplyResources(this.lbl_Adresse2, "lbl_Adresse2");
            this.lbl_Adresse2.Name = "lbl_Adresse2";
            // 
            // lbl_Adresse1
            // 
            resources.ApplyResources(this.lbl_Adresse1, "lbl_Adresse1");
            this.lbl_Adresse1.Name = "lbl_Adresse1";
            // 
            // lbl_Fac
            // 
            resources.ApplyResources(this.lbl_Fac, "lbl_Fac");
            this.lbl_Fac.Name = "lbl_Fac";
            // 
            // lbl_AdresseLivraison
            // 
            resources.ApplyResources(this.lbl_AdresseLivraison, "lbl_AdresseLivraison");
            this.lbl_AdresseLivraison.Name = "lbl_AdresseLivraison";
            // 
            // rb_livraisonAutre
            // 
            resources.ApplyResources(this.rb_livraisonAutre, "rb_livraisonAutre");
            this.rb_livraisonAutre.Name = "rb_livraisonAutre";
            this.rb_livraisonAutre.TabStop = true;
            this.rb_livraisonAutre.UseVisualStyleBackColor = true;
            this.rb_livraisonAutre.CheckedChanged += new System.EventHandler(this.rb_livraisonAutre_CheckedChanged);
            // 
            // rb_livraisonAffaire
            // 
            resources.ApplyResources(this.rb_livraisonAffaire, "rb_livraisonAffaire");
            this.rb_livraisonAffaire.Name = "rb_livraisonAffaire";
            this.rb_livraisonAffaire.TabStop = true;
            this.rb_livraisonAffaire.UseVisualStyleBackColor = true;
            this.rb_livraisonAffaire.CheckedChanged += new System.EventHandler(this.rb_livraisonAffaire_CheckedChanged);
            // 
            // rb_livraisonClient
            // 
            resources.ApplyResources(this.rb_livraisonClient, "rb_livraisonClient");
            this.rb_livraisonClient.Name = "rb_livraisonClient";
            this.rb_livraisonClient.TabStop = true;
            this.rb_livraisonClient.UseVisualStyleBackColor = true;
            this.rb_livraisonClient.CheckedChanged += new System.EventHandler(this.rb_livraisonClient_CheckedChanged);
            // 
            // lbl_CodeAffaire
            // 
            resources.ApplyResources(this.lbl_CodeAffaire, "lbl_CodeAffaire");
            this.lbl_CodeAffaire.Name = "lbl_CodeAffaire";
            // 
            // checkBoxIsPoidsNC
            // 
            resources.ApplyResources(this.checkBoxIsPoidsNC, "checkBoxIsPoidsNC");
            this.checkBoxIsPoidsNC.Name = "checkBoxIsPoidsNC";
            this.checkBoxIsPoidsNC.UseVisualStyleBackColor = true;
            // 
            // labelSociete
            // 
            resources.ApplyResources(this.labelSociete, "labelSociete");
            this.labelSociete.Name = "labelSociete";
            // 
            // labelAgence
            // 
            resources.ApplyResources(this.labelAgence, "labelAgence");
            this.labelAgence.Name = "labelAgence";
            // 
            // labelType
            // 
            resources.ApplyResources(this.labelType, "labelType");
            this.labelType.Name = "labelType";
            // 
            // GAE2_Transfert
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.BT_Transferer);
            this.Controls.Add(this.labelType);
            this.Controls.Add(this.labelAgence);
            this.Controls.Add(this.labelSociete);
            this.Controls.Add(this.groupBoxObservations);
            this.Controls.Add(this.checkBoxIsPoidsNC);
            this.Controls.Add(this.groupBoxInfoPrepa);
            this.Controls.Add(this.lbl_CodeCentre);
            this.Controls.Add(this.lbl_CodeSociete);
            this.Controls.Add(this.groupBoxSpecif);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "GAE2_Transfert";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.GAE_Fm_Transfert_NOEMI_FormClosing);
            this.groupBoxSpecif.ResumeLayout(false);
            this.groupBoxSpecif.PerformLayout();
            this.gb_LocVente.ResumeLayout(false);
            this.gb_LocVente.PerformLayout();
            this.groupBoxObservations.ResumeLayout(false);
            this.groupBoxObservations.PerformLayout();
            this.groupBoxInfoPrepa.ResumeLayout(false);
            this.groupBoxInfoPrepa.PerformLayout();
            this.gb_Livraison.ResumeLayout(false);
            this.gb_Livraison.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }


    }
}
