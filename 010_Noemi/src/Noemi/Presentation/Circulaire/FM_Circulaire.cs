/*
 * Dialog for editing an om_Circulaire: the constructor copies its values into the controls, the
 * Load handler builds the mesh configuration table, and typed changes to diameter, facade
 * distance, angle or height rebuild that table through createListeInfoConfig and the table
 * control. Several handlers write into the business object as soon as a value changes (height,
 * facade distance, angle, GC type, mooring, pin and tarp choices). The rest is written only by
 * valider_structure, which runs after the checks in bt_Ok_Click and ends by setting DialogResult
 * to OK. Numbers are parsed after mapping both '.' and ',' to the culture's decimal separator.
 * Event handlers are detached while the code fills controls itself, so that doing so does not
 * trigger rebuilds or overwrite stored choices.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Resources;

using Noemi.Metier;
using Noemi.Metier.Circulaire;

using Noemi.Utilitaires;
using System.Linq;

namespace Noemi.Presentation.Circulaire
{
    /// <summary>
    /// Classe FM Circulaire
    /// </summary>
    public partial class FM_Circulaire : Form
    {
        /// <summary>
        /// Supplies every user-visible message and title in this form, looked up by key.
        /// </summary>
        ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

        /// <summary>
        /// Mon Objet Metier Circulaire
        /// </summary>
        private om_Circulaire omCirculaire;
        /// <summary>
        /// Smallest diameter for which the table is rebuilt and for which OK can save; 7.0 is
        /// rejected and 7.1 is accepted.
        /// </summary>
        private const double DMIN = 7.1;
        /// <summary>
        /// When true, a change of angle no longer switches a butted mooring type to demiMoise; it
        /// is only read in onChangeAngleRotation_refresh_table.
        /// </summary>
        private bool changeAngleRotationOnce;

        /// <summary>
        /// Both '.' and ',' typed by the user are replaced with this separator before parsing. For
        /// example, with a ',' culture the text "12.5" becomes "12,5" and parses as 12.5.
        /// </summary>
        private string Separateur = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

        /// <summary>
        /// Constructeur de la fenetre circulaire
        /// </summary>
        /// <param name="MaStructure">l'objet metier circulaire à modifier </param>
        public FM_Circulaire(om_Circulaire MaStructure)
        {

            // Every later step reads and writes this shared instance, so edits made by change
            // handlers persist even if the dialog is cancelled.
            omCirculaire = MaStructure;
            ToolBox.initSocieteForm(this);
            InitializeComponent();

            ToolBox.loadPictureBox(pictureBox1, Constante.CheminResource + "\\EE\\Shema_circulaire.png");

            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

            // The socle control must be initialised before its four combo boxes receive the stored
            // departure and finish values just below.
            uC_SocleDepart1.initUC_SocleDepart(omCirculaire);

            // Setting this text already fires textBoxHauteur_TextChanged. The diameter box is
            // still empty at that point, so the table refresh inside it does nothing, but a height
            // of at least 1.5 is written back and the socle display is updated.
            textBoxHauteur.Text = omCirculaire.HauteurPlancher.ToString();

            uC_SocleDepart1.cbb_DepartExt.SelectedValue = omCirculaire.configPoteau.departMontantExt.hauteurMontant;
            uC_SocleDepart1.cbb_DepartInt.SelectedValue = omCirculaire.configPoteau.departMontantInt.hauteurMontant;
            uC_SocleDepart1.cbb_FinitionExt.SelectedValue = omCirculaire.configPoteau.finitionMontantExt.idMontant;
            uC_SocleDepart1.cbb_FinitionInt.SelectedValue = omCirculaire.configPoteau.finitionMontantInt.idMontant;

            textBoxnbAcces.Text = omCirculaire.nbAcces.ToString();


            // Binding a DataSource selects its first item and would run the handler, writing that
            // item into the business object and, for the tarp box, possibly showing the warning.
            // Each handler is therefore detached while its list is bound.
            cbb_AmarrageBache.SelectedIndexChanged -= cbb_AmarrageBache_SelectedIndexChanged;
            cbb_AmarrageBache.DataSource = omCirculaire.amarrage.listeTypeBache;
            cbb_AmarrageBache.DisplayMember = "nomp";
            cbb_AmarrageBache.ValueMember = "idp";
            cbb_AmarrageBache.SelectedIndexChanged += cbb_AmarrageBache_SelectedIndexChanged;

            cbb_AmarrageRaccord.SelectedIndexChanged -= cbb_AmarrageRaccord_SelectedIndexChanged;
            cbb_AmarrageRaccord.DataSource = omCirculaire.amarrage.listeTypeRaccord;
            cbb_AmarrageRaccord.DisplayMember = "nomp";
            cbb_AmarrageRaccord.ValueMember = "idp";
            cbb_AmarrageRaccord.SelectedIndexChanged += cbb_AmarrageRaccord_SelectedIndexChanged;

            cbb_Goupilles.SelectedIndexChanged -= cbb_Goupilles_SelectedIndexChanged;
            cbb_Goupilles.DataSource = omCirculaire.jonctionMontant.listeTypeJonctionMontant;
            cbb_Goupilles.DisplayMember = "nomp";
            cbb_Goupilles.ValueMember = "idp";
            cbb_Goupilles.SelectedIndexChanged += cbb_Goupilles_SelectedIndexChanged;

            cbb_Amarage_Type.SelectedIndexChanged -= cbb_Amarage_Type_SelectedIndexChanged;
            cbb_Amarage_Type.DataSource = omCirculaire.amarrage.listeTypeAmarrage;
            cbb_Amarage_Type.DisplayMember = "nomp";
            cbb_Amarage_Type.ValueMember = "idp";
            cbb_Amarage_Type.SelectedIndexChanged += cbb_Amarage_Type_SelectedIndexChanged;

            // The stored selections are restored with the handlers attached, so they write the
            // same values back. A tarp of aucun or aDeterminer can show its warning here, and a
            // butted mooring type can force the angle to 360.
            cbb_AmarrageBache.SelectedValue = omCirculaire.amarrage.typeBache.idp;
            cbb_AmarrageRaccord.SelectedValue = omCirculaire.amarrage.typeRaccord.idp;
            cbb_Goupilles.SelectedValue = omCirculaire.jonctionMontant.typeJonctionMontant.idp;
            cbb_Amarage_Type.SelectedValue = omCirculaire.amarrage.typeAmarrage.idp;
            // The stored count must lie between 0 and the 3000 maximum set in the designer,
            // otherwise NumericUpDown rejects the value.
            num_amarrage.Value = omCirculaire.nbAmarrageCHoixUser;

            // Fills the dimension fields and the GC and diagonal combos before the table is built
            // from the same business values.
            Chargement_Structure();
            // chargement des lignes du tableau
            List<InfoConfigMaille> lstInfoConfig = omCirculaire.createListeInfoConfig(omCirculaire.diametreImplentation, omCirculaire.distancePlancherFacade,
                omCirculaire.angleRotation);
            // The table is filled here and again in FM_Circulaire_Load, which also reselects the
            // stored mesh length.
            uC_TableauConfigCirculaire1.init_UC_TableauConfigCirculaire(omCirculaire, lstInfoConfig);

            // A locked structure leaves only Cancel available, so nothing reaches
            // valider_structure.
            bt_Ok.Enabled = !MaStructure.isLock;

        }

        /// <summary>
        /// Converts between the stored facade distance and the whole number shown in the box, using
        /// an offset of 2.415 and a factor of 100. The setter then the getter round-trip: typing 3
        /// stores (3 + 2.415) / 100 = 0.05415, which reads back as (0.05415 - 0.02415) * 100 = 3.
        /// </summary>
        protected float DistancePlancherFacade
        {
            get
            {
                return (float)(omCirculaire.distancePlancherFacade - 0.02415f) * 100;

            }
            set
            {
                omCirculaire.distancePlancherFacade = (value + 2.415f) / 100;
            }
        }

        /// <summary>
        /// Initialise les combo box du type GC, des diagonales et du choix GC
        /// </summary>
        void remplirComboBox()
        {
            // Keys equal values here, and these exact strings are compared elsewhere, for example
            // "GC Ext./Int." in the OK checks and setDistancePlancherFacade. Renaming one item
            // here therefore changes behaviour there too.
            BindingSource dataTypeGC = new BindingSource();
            dataTypeGC.Add(new KeyValuePair<string, string>("GC Ext.", "GC Ext."));
            dataTypeGC.Add(new KeyValuePair<string, string>("GC Ext./Int.", "GC Ext./Int."));

            comboBoxTypeGC.DataSource = dataTypeGC;
            comboBoxTypeGC.DisplayMember = "Key";
            comboBoxTypeGC.ValueMember = "Value";


            BindingSource dataTypeDiag = new BindingSource();
            dataTypeDiag.Add(new KeyValuePair<string, string>("Ext.", "Ext."));
            dataTypeDiag.Add(new KeyValuePair<string, string>("Ext./Int.", "Ext./Int."));

            comboBoxDiag.DataSource = dataTypeDiag;
            comboBoxDiag.DisplayMember = "Key";
            comboBoxDiag.ValueMember = "Value";


            BindingSource dataChoixGC = new BindingSource();
            dataChoixGC.Add(new KeyValuePair<string, string>("GC MDS", "GC MDS"));
            dataChoixGC.Add(new KeyValuePair<string, string>("Moise/GC montage", "Moise/GC montage"));

            comboBoxChoixGC.DataSource = dataChoixGC;
            comboBoxChoixGC.DisplayMember = "Key";
            comboBoxChoixGC.ValueMember = "Value";

        }
        /// <summary>
        /// Charge les valeur retournée par mon objet metier dans les champs du formulaire
        /// </summary>
        private void Chargement_Structure()
        {
            // These refresh handlers and the GC handler are detached so that writing the stored
            // values does not rebuild the table or reset the departure montants. Binding in
            // remplirComboBox would otherwise fire comboBoxTypeGC_SelectedValueChanged.
            textBoxDiametre.TextChanged -= new EventHandler(onChange_refresh_table);
            textBoxAngleRotation.TextChanged -= new EventHandler(onChange_refresh_table);
            textBoxDistancePlancherFacade.TextChanged -= new EventHandler(onChange_refresh_table);
            comboBoxTypeGC.SelectedValueChanged -= new EventHandler(comboBoxTypeGC_SelectedValueChanged);
            remplirComboBox();

            textBoxDiametre.Text = omCirculaire.diametreImplentation.ToString();
            textBoxAngleRotation.Text = omCirculaire.angleRotation.ToString();
            // The facade value is rounded to a whole number for display; a stored 0.05415 gives
            // 3.0, shown as "3".
            textBoxDistancePlancherFacade.Text = Math.Round(DistancePlancherFacade, 0).ToString();
            // These assignments only select an item when the stored string matches one of the
            // values bound in remplirComboBox.
            comboBoxTypeGC.SelectedValue = omCirculaire.typeGC;
            comboBoxDiag.SelectedValue = omCirculaire.typeDiag;
            comboBoxChoixGC.SelectedValue = omCirculaire.choixGC;

            // Handlers are reattached only after all fields hold their stored values, so the next
            // change the user makes triggers a single refresh.
            comboBoxTypeGC.SelectedValueChanged += new EventHandler(comboBoxTypeGC_SelectedValueChanged);
            textBoxDiametre.TextChanged += new EventHandler(onChange_refresh_table);
            textBoxAngleRotation.TextChanged += new EventHandler(onChange_refresh_table);
            textBoxDistancePlancherFacade.TextChanged += new EventHandler(onChange_refresh_table);



        }

        /// <summary>
        /// On ecrit dans mon metier les resultat du formulaire si tout est correct.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void bt_Ok_Click(object sender, EventArgs e)
        {
            // Checks run in this order. The full-circle bay length checks come first, then the
            // facade distance, then diameter and height. The two prompts that can save are only
            // offered once diameter and height are valid.
            bool lgDiametre = !string.IsNullOrEmpty(textBoxDiametre.Text);
            // Emptiness is recorded before any defaults are written, so a height left blank still
            // counts as invalid even though "0" is put in the box.
            bool lgFacade = !string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text);
            bool lgAngle = !string.IsNullOrEmpty(textBoxAngleRotation.Text);
            bool lgHauteur = !string.IsNullOrEmpty(textBoxHauteur.Text);
            bool lgAcces = !string.IsNullOrEmpty(textBoxnbAcces.Text);
            if (!lgHauteur) textBoxHauteur.Text = "0";
            // An empty diameter becomes "0" and stays invalid; otherwise lgDiametre is replaced by
            // the check against DMIN. For example, "6.5" gives false and leads to the diameter
            // message.
            if (!lgDiametre) textBoxDiametre.Text = "0";
            else lgDiametre = double.Parse(textBoxDiametre.Text.Replace(".", Separateur).Replace(",", Separateur)) >= DMIN;
            // Writing "360" fires onChangeAngleRotation_refresh_table, which stores the angle and
            // rebuilds the table before the checks below read the box.
            if (!lgAngle) textBoxAngleRotation.Text = "360";
            // An empty access count is recomputed by the table control rather than being
            // defaulted.
            if (!lgAcces) uC_TableauConfigCirculaire1.calculAndRefreshNbAcces();

            double hauteurPlancher = Convert.ToDouble((Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur))));
            double diametreChoisie = double.Parse(textBoxDiametre.Text.Replace(".", Separateur).Replace(",", Separateur));
            // Height must lie between 1.5 and 50 inclusive, and diameter and facade must have
            // passed. For example, a height of 55 with a valid diameter reaches the last else
            // branch and shows the height message with the bounds 1.5 and 50.
            bool structureValide = lgDiametre & lgFacade & lgHauteur && (hauteurPlancher >= 1.5) && (hauteurPlancher <= 50);

            // The mesh length check only applies to a full 360-degree ring. Answering Yes saves
            // with isFMValide set to false, and answering No leaves the dialog open without
            // saving.
            if (structureValide && !uC_TableauConfigCirculaire1.isFM_ok() && (double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)) == 360))
            {
                // on a un problème avec la Longueur FM -> warning demandant si on continue
                DialogResult Result = MessageBox.Show(maRM.GetString("longueurFM_incorrect"), maRM.GetString("erreur_longueurFM"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                if (Result == DialogResult.Yes)
                {
                    omCirculaire.isFMValide = false;
                    valider_structure(diametreChoisie);
                }
            }
            else if (!uC_TableauConfigCirculaire1.isFM_int_ok() && (double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)) == 360))
            {
                // Reached even when structureValide is false, so this blocking message can take
                // priority over the diameter and height messages; nothing is saved.
                MessageBox.Show(maRM.GetString("msg_longueurFM_incorrecte"), maRM.GetString("erreur_longueurFM"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (structureValide && !uC_TableauConfigCirculaire1.isDistanceFacade_ok() && (string)comboBoxTypeGC.SelectedValue != "GC Ext./Int.")
            {
                // on a un problème avec la distance plancher facade supposé trop grande -> warning demandant si on choisi GC Ext INt
                DialogResult Result = MessageBox.Show(maRM.GetString("distance_plancher_facade_trop_grande"), maRM.GetString("info_distance_plancher_facade"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                // Answering Yes switches to "GC Ext./Int." before saving. Answering No still
                // saves, keeping the current GC type.
                if (Result == DialogResult.Yes)
                {
                    omCirculaire.typeGC = "GC Ext./Int.";
                    // Changing the selection fires comboBoxTypeGC_SelectedValueChanged, which
                    // resets both departure montants and refreshes the table before
                    // valider_structure reads the socle combos.
                    comboBoxTypeGC.SelectedValue = omCirculaire.typeGC;
                    valider_structure(diametreChoisie);
                    return;
                }
                valider_structure(diametreChoisie);
            }
            else if (structureValide)
            {
                valider_structure(diametreChoisie);
            }
            else
            {
                // When both checks fail, the diameter message wins over the height message.
                if (!lgDiametre)
                {
                    MessageBox.Show(maRM.GetString("diametre_superieur"), maRM.GetString("erreur_diametre"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    MessageBox.Show(string.Format(maRM.GetString("SF_hauteur_incorrect"), "1.5", "50"), maRM.GetString("HauteurIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Faire la validation de la structure
        /// </summary>
        /// <param name="diametreChoisie">diametre </param>
        public void valider_structure(double diametreChoisie)
        {
            // diametre
            omCirculaire.diametreImplentation = diametreChoisie;

            // distance plancher facade
            DistancePlancherFacade = Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur));

            // choix maillage
            omCirculaire.mailleChoisie = uC_TableauConfigCirculaire1.dataInfoConfigSelect();
            // The mesh length is read from the name of the selected table row, parsed as a number
            // after the separators are normalised.
            omCirculaire.longueurMaille = Convert.ToDouble(Convert.ToDecimal(omCirculaire.mailleChoisie.nomMaille.Replace(".", Separateur).Replace(",", Separateur)));
            // type gc
            omCirculaire.choixGC = comboBoxChoixGC.SelectedValue.ToString();

            //=========Amarrage===========
            omCirculaire.nbAmarrageCHoixUser = (int)num_amarrage.Value;

            //==================================================
            //============Caractéristique du poteau=============
            //==================================================
            omCirculaire.configurationPoteau.departMontantInt = (MontantDepart)uC_SocleDepart1.cbb_DepartInt.SelectedItem;
            // These casts take the selected item objects themselves from the socle control, not
            // just their values.
            omCirculaire.configurationPoteau.departMontantExt = (MontantDepart)uC_SocleDepart1.cbb_DepartExt.SelectedItem;
            omCirculaire.configurationPoteau.finitionMontantInt = (MontantFinition)uC_SocleDepart1.cbb_FinitionInt.SelectedItem;
            omCirculaire.configurationPoteau.finitionMontantExt = (MontantFinition)uC_SocleDepart1.cbb_FinitionExt.SelectedItem;

            // nb acces
            omCirculaire.nbAcces = int.Parse(textBoxnbAcces.Text);

            // The mooring type is stored on the amarrage object, while the raccord on the next
            // lines is assigned to omCirculaire.typeRaccord.
            omCirculaire.amarrage.typeAmarrage = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;

            omCirculaire.typeDiag = (string)comboBoxDiag.SelectedValue;

            omCirculaire.typeGC = comboBoxTypeGC.SelectedValue.ToString();

            omCirculaire.typeRaccord = (TypeRaccord)cbb_AmarrageRaccord.SelectedItem;

            omCirculaire.NbStructures = num_NbTour.Value;

            // bt_Ok has no DialogResult of its own in the designer, so this assignment is what
            // closes the modal form with OK.
            DialogResult = DialogResult.OK;
        }


        /// <summary>
        /// MaJ du tableau
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void onChange_refresh_table(object sender, EventArgs e)
        {
            // Text ending in '.' is skipped so that a partial entry such as "7." does not trigger
            // a rebuild while the user is still typing.
            if (!string.IsNullOrEmpty(textBoxDiametre.Text) && textBoxDiametre.Text.Last() != '.')
            {
                double lgDiametre = Convert.ToDouble(Convert.ToDecimal(textBoxDiametre.Text.Replace(".", Separateur).Replace(",", Separateur)));

                // si les champs ne sont pas vide et du'un minimum
                if ((lgDiametre >= DMIN) && !string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text) && !string.IsNullOrEmpty(textBoxAngleRotation.Text))
                {
                    // The facade distance is written to the business object through the property
                    // here, before OK, because createListeInfoConfig receives the stored value.
                    DistancePlancherFacade = Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur));
                    List<InfoConfigMaille> list = omCirculaire.createListeInfoConfig(lgDiametre, omCirculaire.distancePlancherFacade,double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)));
                    // The current mesh length is read from the table before it is refreshed, so
                    // the same length can be reselected in the new rows.
                    omCirculaire.longueurMaille = uC_TableauConfigCirculaire1.getLongueurMaille();
                    // on refresh le tableau avec le tableau bien efficacement orchestré
                    uC_TableauConfigCirculaire1.refresh_table(list);
                    // on selectionne la valeur
                    uC_TableauConfigCirculaire1.selectDataValue(omCirculaire.longueurMaille.ToString());
                    // on calcule le nombre d'accès
                    uC_TableauConfigCirculaire1.calculAndRefreshNbAcces();
                }
            }
        }


        /// <summary>
        /// MaJ de l'angle de rotation puis du tableau
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void onChangeAngleRotation_refresh_table(object sender, EventArgs e)
        {
            // Setting Text re-enters this handler with "90", which runs completely first; then the
            // outer call continues with the same text.
            if (string.IsNullOrEmpty(textBoxAngleRotation.Text)) textBoxAngleRotation.Text = "90";
            // Values above 360 are clamped; typing 400 makes the box read "360", again through a
            // nested call to this handler.
            if (double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)) > 360) textBoxAngleRotation.Text = "360";
            omCirculaire.angleRotation = double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur));
            // On continue les treat
            onChange_refresh_table(sender, e);

            // amarrage en butée avec un angle différent de 360 : on passe en demi-moise
            TypeAmarrage t = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
            // Together with cbb_Amarage_Type_SelectedIndexChanged this keeps butted types
            // (buteEmbase, buteCale) tied to a 360 angle. Here the type yields to the angle, and
            // there the angle yields to the type.
            if (t.idp == "buteEmbase" || t.idp == "buteCale")
            {
                if (omCirculaire.angleRotation != 360 && !changeAngleRotationOnce)
                {
                    cbb_Amarage_Type.SelectedValue = "demiMoise";
                    omCirculaire.amarrage.typeAmarrage = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
                }
            }
        }

        /// <summary>
        /// Charger le formulaire
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FM_Circulaire_Load(object sender, EventArgs e)
        {
            // Runs after the constructor, so the table is rebuilt from the business values,
            // including any angle forced to 360 during construction.
            List<InfoConfigMaille> list = omCirculaire.createListeInfoConfig(omCirculaire.diametreImplentation, omCirculaire.distancePlancherFacade, omCirculaire.angleRotation);
            uC_TableauConfigCirculaire1.refresh_table(list);
            // on selectionne la valeur dans le tableau qui a etait preselectionner dans le metier
            uC_TableauConfigCirculaire1.selectDataValue(omCirculaire.longueurMaille.ToString());
        }

        /// <summary>
        /// Rafraichir le nombre d'accès
        /// </summary>
        /// <param name="nbAcces"></param>
        public void refreshNbAcces(int nbAcces)
        {
            // Only the text is updated here; omCirculaire.nbAcces is written from this box in
            // valider_structure.
            textBoxnbAcces.Text = nbAcces.ToString();
        }

        /// <summary>
        /// rafraichir la maille choisie
        /// </summary>
        /// <param name="longueurMaille"></param>
        public void refreshMailleChoisie(double longueurMaille)
        {
            // Stores the length straight into the business object, unlike the access count, which
            // waits for OK.
            omCirculaire.longueurMaille = longueurMaille;
        }

        /// <summary>
        /// Modification des infos concernant la structure
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxHauteur_TextChanged(object sender, EventArgs e)
        {
            // The table is refreshed before the height is checked, so a refresh happens even for
            // heights that are then not stored.
            onChange_refresh_table(sender, e);
            if (textBoxHauteur.Text != "")
            {
                //on verifie que la valeur est correcte sinon on ne fait rien
                float hauteurPlancher = (float)Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur));
                // Heights below 1.5 are neither stored nor used to recompute; the upper limit of
                // 50 is only checked by bt_Ok_Click.
                if (hauteurPlancher >= 1.5)
                {
                    omCirculaire.HauteurPlancher = hauteurPlancher;
                    omCirculaire.configurationPoteau.calcul_SortieSR(hauteurPlancher);
                    uC_SocleDepart1.setAffichageCalage(hauteurPlancher);
                    uC_SocleDepart1.setLabelDepartOption(hauteurPlancher);
                }
            }

        }

        private void bt_Annule_Click(object sender, EventArgs e)
        {
            // Cancel only closes the dialog; values already written by change handlers remain in
            // omCirculaire.
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// The first character must be a digit or a control key, later characters may also be '.'
        /// or ',', and only one separator is allowed. For example, "12" accepts '.', but "12.5"
        /// then rejects ','. The check reads textBoxHauteur whichever control raised the event.
        /// </summary>
        private void textBoxHauteur_KeyPress(object sender, KeyPressEventArgs e)
        {
            // l'utilisateur demande en premier un point
            if (string.IsNullOrEmpty(textBoxHauteur.Text) && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }
            else if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && (e.KeyChar != '.') && (e.KeyChar != ','))
            {
                e.Handled = true;
            }

            // l'utilisateur essaie de mettre plusieurs point, on supprime le 2eme, 3eme...
            if (e.KeyChar == '.' || e.KeyChar == ',')
            {
                // Any separator already present in the text marks the new separator key as
                // handled, which drops it.
                string existText = textBoxHauteur.Text;
                for (int i = 0; i < existText.Length; i++)
                {
                    char c = existText[i];
                    if (c == '.' || c == ',')
                        e.Handled = true;
                }
            }
        }

        /// <summary>
        /// Same filter as the height box, applied to the diameter text.
        /// </summary>
        private void textBoxDiametre_KeyPress(object sender, KeyPressEventArgs e)
        {
            // l'utilisateur demande en premier un point
            if (string.IsNullOrEmpty(textBoxDiametre.Text) && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }
            else if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && (e.KeyChar != '.') && (e.KeyChar != ','))
            {
                e.Handled = true;
            }

            // l'utilisateur essaie de mettre plusieurs point, on supprime le 2eme, 3eme...
            if (e.KeyChar == '.' || e.KeyChar == ',')
            {
                string existText = textBoxDiametre.Text;
                for (int i = 0; i < existText.Length; i++)
                {
                    char c = existText[i];
                    if (c == '.' || c == ',')
                        e.Handled = true;
                }
            }
        }

        /// <summary>
        /// Same filter as the height box, applied to the angle text.
        /// </summary>
        private void textBoxAngleRotation_KeyPress(object sender, KeyPressEventArgs e)
        {
            // l'utilisateur demande en premier un point
            if (string.IsNullOrEmpty(textBoxAngleRotation.Text) && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }
            else if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && (e.KeyChar != '.') && (e.KeyChar != ','))
            {
                e.Handled = true;
            }

            // l'utilisateur essaie de mettre plusieurs point, on supprime le 2eme, 3eme...
            if (e.KeyChar == '.' || e.KeyChar == ',')
            {
                string existText = textBoxAngleRotation.Text;
                for (int i = 0; i < existText.Length; i++)
                {
                    char c = existText[i];
                    if (c == '.' || c == ',')
                        e.Handled = true;
                }
            }
        }

        // GC
        /// <summary>
        /// changement du GC
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void comboBoxTypeGC_SelectedValueChanged(object sender, EventArgs e)
        {
            // reset la hauteur des gc
            MontantDepart defaultDepartM3 = new MontantDepart(maRM.GetString("DepartM3"), 200f);
            // GC Ext./Int. sets both departures to the 300 default, while any other type sets
            // interior 200 and exterior 300. The socle control is then updated from these values.
            MontantDepart defaultDepartM4 = new MontantDepart(maRM.GetString("DepartM4"), 300f);

            if (comboBoxTypeGC.SelectedValue.ToString() == "GC Ext./Int.")
            {
                omCirculaire.configurationPoteau.departMontantInt = defaultDepartM4;
                omCirculaire.configurationPoteau.departMontantExt = defaultDepartM4;
            }
            else
            {
                omCirculaire.configurationPoteau.departMontantInt = defaultDepartM3;
                omCirculaire.configurationPoteau.departMontantExt = defaultDepartM4;
            }
            uC_SocleDepart1.Maj_departMontant();
            omCirculaire.typeGC = comboBoxTypeGC.SelectedValue.ToString();

            //onChange
            onChange_refresh_table(sender, e);

        }

        /// <summary>
        /// Meilleur gestion de la valeur de la distance plancher facade
        /// </summary>
        private void setDistancePlancherFacade()
        {

            // With GC Ext./Int., an empty box or a value under 8 becomes "8". Otherwise, an empty
            // box or a value under 2 becomes "3"; for example, "1" becomes "3" and "2.5" is kept.
            // Each rewrite fires onChange_refresh_table.
            if (comboBoxTypeGC.SelectedValue.ToString() == "GC Ext./Int.")
            {
                if (string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text) || Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur)) < 8)
                {
                    textBoxDistancePlancherFacade.Text = "8";
                }
            }
            else if (string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text) || Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur)) < 2)
            {
                textBoxDistancePlancherFacade.Text = "3";
            }

        }

        private void cbb_AmarrageRaccord_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Written immediately into the mooring object, without waiting for OK.
            omCirculaire.amarrage.typeRaccord = (TypeRaccord)cbb_AmarrageRaccord.SelectedItem;
        }

        private void cbb_AmarrageBache_SelectedIndexChanged(object sender, EventArgs e)
        {

            omCirculaire.amarrage.typeBache = (TypeBache)cbb_AmarrageBache.SelectedItem;

            // Both aucun and aDeterminer show the warning, then the dependent controls are enabled
            // or disabled.
            if (omCirculaire.amarrage.typeBache.idp == "aucun" || omCirculaire.amarrage.typeBache.idp == "aDeterminer")
                MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            majEnabledAmarrage();
        }

        private void majEnabledAmarrage()
        {
            //ENABLED==========
            if (omCirculaire.amarrage.typeBache.idp == "aucun")
                cbb_AmarrageRaccord.Enabled = false;
            else
                cbb_AmarrageRaccord.Enabled = true;
            // The raccord box is disabled only for aucun, and the count box is enabled only for
            // aDeterminer.
            if (omCirculaire.amarrage.typeBache.idp == "aDeterminer")
                num_amarrage.Enabled = true;
            else
                num_amarrage.Enabled = false;
        }
        private void cbb_Amarage_Type_SelectedIndexChanged(object sender, EventArgs e)
        {
            TypeAmarrage t = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
            // Choosing a butted type while the angle is not 360 forces 360. Writing the text runs
            // onChangeAngleRotation_refresh_table, which rebuilds the table.
            if (omCirculaire.angleRotation != 360)
            {
                if (t.idp == "buteEmbase" || t.idp == "buteCale")
                {
                    omCirculaire.angleRotation = 360;
                    textBoxAngleRotation.Text = "360";
                }
            }
        }

        private void cbb_Goupilles_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Written immediately into the montant junction object, without waiting for OK.
            omCirculaire.jonctionMontant.typeJonctionMontant = (TypeJonctionMontant)cbb_Goupilles.SelectedItem;
        }

        private void num_KeyDown(object sender, KeyEventArgs e)
        {
            // Delete on a one-digit value such as 7 sets the value to 0 and swallows the key; a
            // value such as 12 is edited as usual.
            if (e.KeyData == Keys.Delete)
            {
                if (((NumericUpDown)sender).Value.ToString().Length == 1)
                {
                    e.SuppressKeyPress = true;
                    ((NumericUpDown)sender).Value = Convert.ToDecimal("0");
                }
            }
        }

        private void textBoxDistancePlancherFacade_Leave(object sender, EventArgs e)
        {
            // The minimum is applied when focus leaves the box, not on each keystroke, so values
            // can be typed through lower intermediate numbers.
            setDistancePlancherFacade();
        }
    }
}
