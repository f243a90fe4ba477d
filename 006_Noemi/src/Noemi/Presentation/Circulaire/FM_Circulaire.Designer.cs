using Noemi.Metier;
using Noemi.Metier.Circulaire;
using Noemi.Presentation.Circulaire;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation.Circulaire
{
	public class FM_Circulaire : Form
	{
		private ResourceManager maRM;

		private om_Circulaire omCirculaire;

		private const double DMIN = 7.1;

		private bool changeAngleRotationOnce;

		private IContainer components = null;

		private GroupBox groupBox1;

		private Label label1;

		private Label label2;

		private Label label3;

		private Label lb_Interieur;

		private Label label5;

		private Label label4;

		private TextBox textBoxAngleRotation;

		private TextBox textBoxDistancePlancherFacade;

		private TextBox textBoxDiametre;

		private GroupBox grpb_Amarrage;

		private Label label_amarrage_bache;

		private Label leabel_type_amarrag;

		private Label label_raccord;

		private ComboBox cbb_Amarage_Type;

		internal NumericUpDown num_amarrage;

		private Label lb_nbAmarage;

		private ComboBox cbb_AmarrageRaccord;

		private ComboBox cbb_AmarrageBache;

		private GroupBox groupBox2;

		private GroupBox gb_Nombre;

		internal NumericUpDown num_NbTour;

		private Button bt_Annule;

		private Button bt_Ok;

		private TextBox textBoxHauteur;

		private Label labelHauteur;

		private UC_SocleDepart uC_SocleDepart1;

		internal ComboBox comboBoxTypeGC;

		private GroupBox groupBox3;

		private Label label12;

		private GroupBox groupBox4;

		private Label label11;

		private TextBox textBoxnbAcces;

		private UC_TableauConfigCirculaire uC_TableauConfigCirculaire1;

		internal ComboBox comboBoxChoixGC;

		private GroupBox JonctionsMontant;

		internal ComboBox cbb_Goupilles;

		private Label label6;

		private PictureBox pictureBox1;

		private Label lb_Responsabilite;

		private GroupBox groupBox5;

		internal ComboBox comboBoxDiag;

		private Label label7;

		protected float DistancePlancherFacade
		{
			get
			{
				return (float)(omCirculaire.distancePlancherFacade - 0.02415f) * 100f;
			}
			set
			{
				omCirculaire.distancePlancherFacade = (value + 2.415f) / 100f;
			}
		}

		private string Separateur { get; } = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;


		public FM_Circulaire(om_Circulaire MaStructure)
		{
			maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
			omCirculaire = MaStructure;
			ToolBox.initSocieteForm(this);
			InitializeComponent();
			ToolBox.loadPictureBox(pictureBox1, Constante.CheminResource + "\\EE\\Shema_circulaire.png");
			lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
			uC_SocleDepart1.initUC_SocleDepart(omCirculaire);
			textBoxHauteur.Text = omCirculaire.HauteurPlancher.ToString();
			uC_SocleDepart1.cbb_DepartExt.SelectedValue = omCirculaire.configPoteau.departMontantExt.hauteurMontant;
			uC_SocleDepart1.cbb_DepartInt.SelectedValue = omCirculaire.configPoteau.departMontantInt.hauteurMontant;
			uC_SocleDepart1.cbb_FinitionExt.SelectedValue = omCirculaire.configPoteau.finitionMontantExt.idMontant;
			uC_SocleDepart1.cbb_FinitionInt.SelectedValue = omCirculaire.configPoteau.finitionMontantInt.idMontant;
			textBoxnbAcces.Text = omCirculaire.nbAcces.ToString();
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
			cbb_AmarrageBache.SelectedValue = omCirculaire.amarrage.typeBache.idp;
			cbb_AmarrageRaccord.SelectedValue = omCirculaire.amarrage.typeRaccord.idp;
			cbb_Goupilles.SelectedValue = omCirculaire.jonctionMontant.typeJonctionMontant.idp;
			cbb_Amarage_Type.SelectedValue = omCirculaire.amarrage.typeAmarrage.idp;
			num_amarrage.Value = omCirculaire.nbAmarrageCHoixUser;
			Chargement_Structure();
			List<InfoConfigMaille> mailleData = omCirculaire.createListeInfoConfig(omCirculaire.diametreImplentation, omCirculaire.distancePlancherFacade, omCirculaire.angleRotation);
			uC_TableauConfigCirculaire1.init_UC_TableauConfigCirculaire(omCirculaire, mailleData);
			bt_Ok.Enabled = !MaStructure.isLock;
		}

		private void remplirComboBox()
		{
			BindingSource bindingSourceTypeGC = new BindingSource();
			bindingSourceTypeGC.Add(new KeyValuePair<string, string>("GC Ext.", "GC Ext."));
			bindingSourceTypeGC.Add(new KeyValuePair<string, string>("GC Ext./Int.", "GC Ext./Int."));
			comboBoxTypeGC.DataSource = bindingSourceTypeGC;
			comboBoxTypeGC.DisplayMember = "Key";
			comboBoxTypeGC.ValueMember = "Value";
			BindingSource bindingSourceTypeDiag = new BindingSource();
			bindingSourceTypeDiag.Add(new KeyValuePair<string, string>("Ext.", "Ext."));
			bindingSourceTypeDiag.Add(new KeyValuePair<string, string>("Ext./Int.", "Ext./Int."));
			comboBoxDiag.DataSource = bindingSourceTypeDiag;
			comboBoxDiag.DisplayMember = "Key";
			comboBoxDiag.ValueMember = "Value";
			BindingSource bindingSourceTypeChoixGC = new BindingSource();
			bindingSourceTypeChoixGC.Add(new KeyValuePair<string, string>("GC MDS", "GC MDS"));
			bindingSourceTypeChoixGC.Add(new KeyValuePair<string, string>("Moise/GC montage", "Moise/GC montage"));
			comboBoxChoixGC.DataSource = bindingSourceTypeChoixGC;
			comboBoxChoixGC.DisplayMember = "Key";
			comboBoxChoixGC.ValueMember = "Value";
		}

		private void Chargement_Structure()
		{
			textBoxDiametre.TextChanged -= onChange_refresh_table;
			textBoxAngleRotation.TextChanged -= onChange_refresh_table;
			textBoxDistancePlancherFacade.TextChanged -= onChange_refresh_table;
			comboBoxTypeGC.SelectedValueChanged -= comboBoxTypeGC_SelectedValueChanged;
			remplirComboBox();
			textBoxDiametre.Text = omCirculaire.diametreImplentation.ToString();
			textBoxAngleRotation.Text = omCirculaire.angleRotation.ToString();
			textBoxDistancePlancherFacade.Text = Math.Round((double)DistancePlancherFacade, 0).ToString();
			comboBoxTypeGC.SelectedValue = omCirculaire.typeGC;
			comboBoxDiag.SelectedValue = omCirculaire.typeDiag;
			comboBoxChoixGC.SelectedValue = omCirculaire.choixGC;
			comboBoxTypeGC.SelectedValueChanged += comboBoxTypeGC_SelectedValueChanged;
			textBoxDiametre.TextChanged += onChange_refresh_table;
			textBoxAngleRotation.TextChanged += onChange_refresh_table;
			textBoxDistancePlancherFacade.TextChanged += onChange_refresh_table;
		}

		private void bt_Ok_Click(object sender, EventArgs e)
		{
			bool diam = !string.IsNullOrEmpty(textBoxDiametre.Text);
			bool distance = !string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text);
			bool angle = !string.IsNullOrEmpty(textBoxAngleRotation.Text);
			bool hauteur = !string.IsNullOrEmpty(textBoxHauteur.Text);
			bool nbAcces = !string.IsNullOrEmpty(textBoxnbAcces.Text);
			if (!hauteur)
			{
				textBoxHauteur.Text = "0";
			}
			if (!diam)
			{
				textBoxDiametre.Text = "0";
			}
			else
			{
				diam = (double.Parse(textBoxDiametre.Text.Replace(".", Separateur).Replace(",", Separateur)) >= DMIN);
			}
			if (!angle)
			{
				textBoxAngleRotation.Text = "360";
			}
			if (!nbAcces)
			{
				uC_TableauConfigCirculaire1.calculAndRefreshNbAcces();
			}
			double HautDecimal = (double)Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur));
			double diametreChoisie = double.Parse(textBoxDiametre.Text.Replace(".", Separateur).Replace(",", Separateur));
			bool structureValide = diam && distance && hauteur && HautDecimal >= 1.5 && HautDecimal <= 50.0;
			if (structureValide && !uC_TableauConfigCirculaire1.isFM_ok() && double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)) == 360.0)
			{
				if (MessageBox.Show(maRM.GetString("longueurFM_incorrect"), maRM.GetString("erreur_longueurFM"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
				{
					omCirculaire.isFMValide = false;
					valider_structure(diametreChoisie);
				}
			}
			else if (!uC_TableauConfigCirculaire1.isFM_int_ok() && double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)) == 360.0)
			{
				MessageBox.Show(maRM.GetString("msg_longueurFM_incorrecte"), maRM.GetString("erreur_longueurFM"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
			else if (structureValide && !uC_TableauConfigCirculaire1.isDistanceFacade_ok() && comboBoxTypeGC.SelectedValue != "GC Ext./Int.")
			{
				if (MessageBox.Show(maRM.GetString("distance_plancher_facade_trop_grande"), maRM.GetString("info_distance_plancher_facade"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
				{
					omCirculaire.typeGC = "GC Ext./Int.";
					comboBoxTypeGC.SelectedValue = omCirculaire.typeGC;
					valider_structure(diametreChoisie);
				}
				else
				{
					valider_structure(diametreChoisie);
				}
			}
			else if (structureValide)
			{
				valider_structure(diametreChoisie);
			}
			else if (!diam)
			{
				MessageBox.Show(maRM.GetString("diametre_superieur"), maRM.GetString("erreur_diametre"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
			else
			{
				MessageBox.Show(string.Format(maRM.GetString("SF_hauteur_incorrect"), "1.5", "50"), maRM.GetString("HauteurIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
		}

		public void valider_structure(double diametreChoisie)
		{
			omCirculaire.diametreImplentation = diametreChoisie;
			DistancePlancherFacade = Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur));
			omCirculaire.mailleChoisie = uC_TableauConfigCirculaire1.dataInfoConfigSelect();
			omCirculaire.longueurMaille = (double)Convert.ToDecimal(omCirculaire.mailleChoisie.nomMaille.Replace(".", Separateur).Replace(",", Separateur));
			omCirculaire.choixGC = comboBoxChoixGC.SelectedValue.ToString();
			omCirculaire.nbAmarrageCHoixUser = (int)num_amarrage.Value;
			omCirculaire.configurationPoteau.departMontantInt = (MontantDepart)uC_SocleDepart1.cbb_DepartInt.SelectedItem;
			omCirculaire.configurationPoteau.departMontantExt = (MontantDepart)uC_SocleDepart1.cbb_DepartExt.SelectedItem;
			omCirculaire.configurationPoteau.finitionMontantInt = (MontantFinition)uC_SocleDepart1.cbb_FinitionInt.SelectedItem;
			omCirculaire.configurationPoteau.finitionMontantExt = (MontantFinition)uC_SocleDepart1.cbb_FinitionExt.SelectedItem;
			omCirculaire.nbAcces = int.Parse(textBoxnbAcces.Text);
			omCirculaire.amarrage.typeAmarrage = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
			omCirculaire.typeDiag = (string)comboBoxDiag.SelectedValue;
			omCirculaire.typeGC = comboBoxTypeGC.SelectedValue.ToString();
			omCirculaire.typeRaccord = (TypeRaccord)cbb_AmarrageRaccord.SelectedItem;
			omCirculaire.NbStructures = num_NbTour.Value;
			base.DialogResult = DialogResult.OK;
		}

		private void onChange_refresh_table(object sender, EventArgs e)
		{
			if (!string.IsNullOrEmpty(textBoxDiametre.Text) && textBoxDiametre.Text.Last() != '.')
			{
				double getDiametreChoisie = (double)Convert.ToDecimal(textBoxDiametre.Text.Replace(".", Separateur).Replace(",", Separateur));
				if (getDiametreChoisie >= DMIN && !string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text) && !string.IsNullOrEmpty(textBoxAngleRotation.Text))
				{
					DistancePlancherFacade = Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur));
					List<InfoConfigMaille> dataConfigRefresh = omCirculaire.createListeInfoConfig(getDiametreChoisie, omCirculaire.distancePlancherFacade, double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)));
					omCirculaire.longueurMaille = uC_TableauConfigCirculaire1.getLongueurMaille();
					uC_TableauConfigCirculaire1.refresh_table(dataConfigRefresh);
					uC_TableauConfigCirculaire1.selectDataValue(omCirculaire.longueurMaille.ToString());
					uC_TableauConfigCirculaire1.calculAndRefreshNbAcces();
				}
			}
		}

		private void onChangeAngleRotation_refresh_table(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(textBoxAngleRotation.Text))
			{
				textBoxAngleRotation.Text = "90";
			}
			if (double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur)) > 360.0)
			{
				textBoxAngleRotation.Text = "360";
			}
			omCirculaire.angleRotation = double.Parse(textBoxAngleRotation.Text.Replace(".", Separateur).Replace(",", Separateur));
			onChange_refresh_table(sender, e);
			TypeAmarrage type = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
			if ((type.idp == "buteEmbase" || type.idp == "buteCale") && omCirculaire.angleRotation != 360.0 && !changeAngleRotationOnce)
			{
				cbb_Amarage_Type.SelectedValue = "demiMoise";
				omCirculaire.amarrage.typeAmarrage = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
			}
		}

		private void FM_Circulaire_Load(object sender, EventArgs e)
		{
			List<InfoConfigMaille> dataConfig = omCirculaire.createListeInfoConfig(omCirculaire.diametreImplentation, omCirculaire.distancePlancherFacade, omCirculaire.angleRotation);
			uC_TableauConfigCirculaire1.refresh_table(dataConfig);
			uC_TableauConfigCirculaire1.selectDataValue(omCirculaire.longueurMaille.ToString());
		}

		public void refreshNbAcces(int nbAcces)
		{
			textBoxnbAcces.Text = nbAcces.ToString();
		}

		public void refreshMailleChoisie(double longueurMaille)
		{
			omCirculaire.longueurMaille = longueurMaille;
		}

		private void textBoxHauteur_TextChanged(object sender, EventArgs e)
		{
			onChange_refresh_table(sender, e);
			if (!(textBoxHauteur.Text != ""))
			{
				return;
			}
			float hauteurPlancher = (float)Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur));
			if (!(hauteurPlancher < 1.5f))
			{
				omCirculaire.HauteurPlancher = hauteurPlancher;
				omCirculaire.configurationPoteau.calcul_SortieSR(hauteurPlancher);
				uC_SocleDepart1.setAffichageCalage(hauteurPlancher);
				uC_SocleDepart1.setLabelDepartOption(hauteurPlancher);
			}
		}

		private void bt_Annule_Click(object sender, EventArgs e)
		{
			base.DialogResult = DialogResult.Cancel;
		}

		private void textBoxHauteur_KeyPress(object sender, KeyPressEventArgs e)
		{
			if ((textBoxHauteur.Text == null || textBoxHauteur.Text == "") && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
			{
				e.Handled = true;
				return;
			}
			if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.' && e.KeyChar != ',')
			{
				e.Handled = true;
			}
			if (e.KeyChar != '.' && e.KeyChar != ',')
			{
				return;
			}
			string allChar = textBoxHauteur.Text;
			for (int i = 0; i < allChar.Length; i++)
			{
				if (allChar[i] == '.' || allChar[i] == ',')
				{
					e.Handled = true;
				}
			}
		}

		private void textBoxDiametre_KeyPress(object sender, KeyPressEventArgs e)
		{
			if ((textBoxDiametre.Text == null || textBoxDiametre.Text == "") && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
			{
				e.Handled = true;
				return;
			}
			if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.' && e.KeyChar != ',')
			{
				e.Handled = true;
			}
			if (e.KeyChar != '.' && e.KeyChar != ',')
			{
				return;
			}
			string allChar = textBoxDiametre.Text;
			for (int i = 0; i < allChar.Length; i++)
			{
				if (allChar[i] == '.' || allChar[i] == ',')
				{
					e.Handled = true;
				}
			}
		}

		private void textBoxAngleRotation_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (string.IsNullOrEmpty(textBoxAngleRotation.Text) && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
			{
				e.Handled = true;
				return;
			}
			if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.' && e.KeyChar != ',')
			{
				e.Handled = true;
			}
			if (e.KeyChar != '.' && e.KeyChar != ',')
			{
				return;
			}
			string allChar = textBoxAngleRotation.Text;
			for (int i = 0; i < allChar.Length; i++)
			{
				if (allChar[i] == '.' || allChar[i] == ',')
				{
					e.Handled = true;
				}
			}
		}

		private void comboBoxTypeGC_SelectedValueChanged(object sender, EventArgs e)
		{
			MontantDepart montantPlat = new MontantDepart(maRM.GetString("DepartM3"), 200f);
			MontantDepart montantGC = new MontantDepart(maRM.GetString("DepartM4"), 300f);
			if (comboBoxTypeGC.SelectedValue.ToString() == "GC Ext./Int.")
			{
				omCirculaire.configurationPoteau.departMontantInt = montantGC;
				omCirculaire.configurationPoteau.departMontantExt = montantGC;
			}
			else
			{
				omCirculaire.configurationPoteau.departMontantInt = montantPlat;
				omCirculaire.configurationPoteau.departMontantExt = montantGC;
			}
			uC_SocleDepart1.Maj_departMontant();
			omCirculaire.typeGC = comboBoxTypeGC.SelectedValue.ToString();
			onChange_refresh_table(sender, e);
		}

		private void setDistancePlancherFacade()
		{
			if (comboBoxTypeGC.SelectedValue.ToString() == "GC Ext./Int.")
			{
				if (string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text) || Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur)) < 8f)
				{
					textBoxDistancePlancherFacade.Text = "8";
				}
			}
			else if (string.IsNullOrEmpty(textBoxDistancePlancherFacade.Text) || Convert.ToSingle(textBoxDistancePlancherFacade.Text.Replace(".", Separateur).Replace(",", Separateur)) < 2f)
			{
				textBoxDistancePlancherFacade.Text = "3";
			}
		}

		private void cbb_AmarrageRaccord_SelectedIndexChanged(object sender, EventArgs e)
		{
			omCirculaire.amarrage.typeRaccord = (TypeRaccord)cbb_AmarrageRaccord.SelectedItem;
		}

		private void cbb_AmarrageBache_SelectedIndexChanged(object sender, EventArgs e)
		{
			omCirculaire.amarrage.typeBache = (TypeBache)cbb_AmarrageBache.SelectedItem;
			if (omCirculaire.amarrage.typeBache.idp == "aucun" || omCirculaire.amarrage.typeBache.idp == "aDeterminer")
			{
				MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
			majEnabledAmarrage();
		}

		private void majEnabledAmarrage()
		{
			if (omCirculaire.amarrage.typeBache.idp == "aucun")
			{
				cbb_AmarrageRaccord.Enabled = false;
			}
			else
			{
				cbb_AmarrageRaccord.Enabled = true;
			}
			if (omCirculaire.amarrage.typeBache.idp == "aDeterminer")
			{
				num_amarrage.Enabled = true;
			}
			else
			{
				num_amarrage.Enabled = false;
			}
		}

		private void cbb_Amarage_Type_SelectedIndexChanged(object sender, EventArgs e)
		{
			TypeAmarrage type = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
			if (omCirculaire.angleRotation != 360.0 && (type.idp == "buteEmbase" || type.idp == "buteCale"))
			{
				omCirculaire.angleRotation = 360.0;
				textBoxAngleRotation.Text = "360";
			}
		}

		private void cbb_Goupilles_SelectedIndexChanged(object sender, EventArgs e)
		{
			omCirculaire.jonctionMontant.typeJonctionMontant = (TypeJonctionMontant)cbb_Goupilles.SelectedItem;
		}

		private void num_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyData == Keys.Delete && ((NumericUpDown)sender).Value.ToString().Length == 1)
			{
				e.SuppressKeyPress = true;
				((NumericUpDown)sender).Value = decimal.Zero;
			}
		}

		private void textBoxDistancePlancherFacade_Leave(object sender, EventArgs e)
		{
			setDistancePlancherFacade();
		}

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
			ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_Circulaire));
			groupBox1 = new GroupBox();
			label6 = new Label();
			textBoxHauteur = new TextBox();
			textBoxAngleRotation = new TextBox();
			textBoxDistancePlancherFacade = new TextBox();
			labelHauteur = new Label();
			textBoxDiametre = new TextBox();
			label5 = new Label();
			label4 = new Label();
			label2 = new Label();
			label3 = new Label();
			lb_Interieur = new Label();
			label1 = new Label();
			grpb_Amarrage = new GroupBox();
			label_amarrage_bache = new Label();
			leabel_type_amarrag = new Label();
			label_raccord = new Label();
			cbb_Amarage_Type = new ComboBox();
			num_amarrage = new NumericUpDown();
			lb_nbAmarage = new Label();
			cbb_AmarrageRaccord = new ComboBox();
			cbb_AmarrageBache = new ComboBox();
			groupBox2 = new GroupBox();
			comboBoxChoixGC = new ComboBox();
			comboBoxTypeGC = new ComboBox();
			gb_Nombre = new GroupBox();
			label7 = new Label();
			num_NbTour = new NumericUpDown();
			bt_Annule = new Button();
			bt_Ok = new Button();
			groupBox3 = new GroupBox();
			label12 = new Label();
			groupBox4 = new GroupBox();
			textBoxnbAcces = new TextBox();
			label11 = new Label();
			JonctionsMontant = new GroupBox();
			cbb_Goupilles = new ComboBox();
			pictureBox1 = new PictureBox();
			lb_Responsabilite = new Label();
			groupBox5 = new GroupBox();
			comboBoxDiag = new ComboBox();
			uC_TableauConfigCirculaire1 = new UC_TableauConfigCirculaire();
			uC_SocleDepart1 = new UC_SocleDepart();
			groupBox1.SuspendLayout();
			grpb_Amarrage.SuspendLayout();
			((ISupportInitialize)num_amarrage).BeginInit();
			groupBox2.SuspendLayout();
			gb_Nombre.SuspendLayout();
			((ISupportInitialize)num_NbTour).BeginInit();
			groupBox3.SuspendLayout();
			groupBox4.SuspendLayout();
			JonctionsMontant.SuspendLayout();
			((ISupportInitialize)pictureBox1).BeginInit();
			groupBox5.SuspendLayout();
			SuspendLayout();
			resources.ApplyResources(groupBox1, "groupBox1");
			groupBox1.BackColor = Color.Transparent;
			groupBox1.Controls.Add(label6);
			groupBox1.Controls.Add(textBoxHauteur);
			groupBox1.Controls.Add(textBoxAngleRotation);
			groupBox1.Controls.Add(textBoxDistancePlancherFacade);
			groupBox1.Controls.Add(labelHauteur);
			groupBox1.Controls.Add(textBoxDiametre);
			groupBox1.Controls.Add(label5);
			groupBox1.Controls.Add(label4);
			groupBox1.Controls.Add(label2);
			groupBox1.Controls.Add(label3);
			groupBox1.Controls.Add(lb_Interieur);
			groupBox1.Controls.Add(label1);
			groupBox1.Name = "groupBox1";
			groupBox1.TabStop = false;
			resources.ApplyResources(label6, "label6");
			label6.Name = "label6";
			textBoxHauteur.AcceptsTab = true;
			resources.ApplyResources(textBoxHauteur, "textBoxHauteur");
			textBoxHauteur.Name = "textBoxHauteur";
			textBoxHauteur.TextChanged += textBoxHauteur_TextChanged;
			textBoxHauteur.KeyPress += textBoxHauteur_KeyPress;
			resources.ApplyResources(textBoxAngleRotation, "textBoxAngleRotation");
			textBoxAngleRotation.Name = "textBoxAngleRotation";
			textBoxAngleRotation.TextChanged += onChangeAngleRotation_refresh_table;
			textBoxAngleRotation.KeyPress += textBoxAngleRotation_KeyPress;
			resources.ApplyResources(textBoxDistancePlancherFacade, "textBoxDistancePlancherFacade");
			textBoxDistancePlancherFacade.Name = "textBoxDistancePlancherFacade";
			textBoxDistancePlancherFacade.TextChanged += onChange_refresh_table;
			textBoxDistancePlancherFacade.KeyPress += textBoxHauteur_KeyPress;
			textBoxDistancePlancherFacade.Leave += textBoxDistancePlancherFacade_Leave;
			resources.ApplyResources(labelHauteur, "labelHauteur");
			labelHauteur.Name = "labelHauteur";
			resources.ApplyResources(textBoxDiametre, "textBoxDiametre");
			textBoxDiametre.Name = "textBoxDiametre";
			textBoxDiametre.TextChanged += onChange_refresh_table;
			textBoxDiametre.KeyPress += textBoxDiametre_KeyPress;
			resources.ApplyResources(label5, "label5");
			label5.Name = "label5";
			resources.ApplyResources(label4, "label4");
			label4.Name = "label4";
			resources.ApplyResources(label2, "label2");
			label2.Name = "label2";
			resources.ApplyResources(label3, "label3");
			label3.Name = "label3";
			resources.ApplyResources(lb_Interieur, "lb_Interieur");
			lb_Interieur.Name = "lb_Interieur";
			resources.ApplyResources(label1, "label1");
			label1.Name = "label1";
			resources.ApplyResources(grpb_Amarrage, "grpb_Amarrage");
			grpb_Amarrage.BackColor = Color.Transparent;
			grpb_Amarrage.Controls.Add(label_amarrage_bache);
			grpb_Amarrage.Controls.Add(leabel_type_amarrag);
			grpb_Amarrage.Controls.Add(label_raccord);
			grpb_Amarrage.Controls.Add(cbb_Amarage_Type);
			grpb_Amarrage.Controls.Add(num_amarrage);
			grpb_Amarrage.Controls.Add(lb_nbAmarage);
			grpb_Amarrage.Controls.Add(cbb_AmarrageRaccord);
			grpb_Amarrage.Controls.Add(cbb_AmarrageBache);
			grpb_Amarrage.Name = "grpb_Amarrage";
			grpb_Amarrage.TabStop = false;
			resources.ApplyResources(label_amarrage_bache, "label_amarrage_bache");
			label_amarrage_bache.Name = "label_amarrage_bache";
			resources.ApplyResources(leabel_type_amarrag, "leabel_type_amarrag");
			leabel_type_amarrag.Name = "leabel_type_amarrag";
			resources.ApplyResources(label_raccord, "label_raccord");
			label_raccord.Name = "label_raccord";
			resources.ApplyResources(cbb_Amarage_Type, "cbb_Amarage_Type");
			cbb_Amarage_Type.BackColor = Color.White;
			cbb_Amarage_Type.DropDownStyle = ComboBoxStyle.DropDownList;
			cbb_Amarage_Type.DropDownWidth = 180;
			cbb_Amarage_Type.FormattingEnabled = true;
			cbb_Amarage_Type.Name = "cbb_Amarage_Type";
			cbb_Amarage_Type.SelectedIndexChanged += cbb_Amarage_Type_SelectedIndexChanged;
			resources.ApplyResources(num_amarrage, "num_amarrage");
			num_amarrage.BackColor = Color.White;
			num_amarrage.Maximum = new decimal(new int[] { 3000, 0, 0, 0 });
			num_amarrage.Name = "num_amarrage";
			num_amarrage.KeyDown += num_KeyDown;
			resources.ApplyResources(lb_nbAmarage, "lb_nbAmarage");
			lb_nbAmarage.Name = "lb_nbAmarage";
			resources.ApplyResources(cbb_AmarrageRaccord, "cbb_AmarrageRaccord");
			cbb_AmarrageRaccord.BackColor = Color.White;
			cbb_AmarrageRaccord.DropDownStyle = ComboBoxStyle.DropDownList;
			cbb_AmarrageRaccord.FormattingEnabled = true;
			cbb_AmarrageRaccord.Name = "cbb_AmarrageRaccord";
			cbb_AmarrageRaccord.SelectedIndexChanged += cbb_AmarrageRaccord_SelectedIndexChanged;
			resources.ApplyResources(cbb_AmarrageBache, "cbb_AmarrageBache");
			cbb_AmarrageBache.BackColor = Color.White;
			cbb_AmarrageBache.DropDownStyle = ComboBoxStyle.DropDownList;
			cbb_AmarrageBache.FormattingEnabled = true;
			cbb_AmarrageBache.Name = "cbb_AmarrageBache";
			cbb_AmarrageBache.SelectedIndexChanged += cbb_AmarrageBache_SelectedIndexChanged;
			resources.ApplyResources(groupBox2, "groupBox2");
			groupBox2.Controls.Add(comboBoxChoixGC);
			groupBox2.Controls.Add(comboBoxTypeGC);
			groupBox2.Name = "groupBox2";
			groupBox2.TabStop = false;
			resources.ApplyResources(comboBoxChoixGC, "comboBoxChoixGC");
			comboBoxChoixGC.BackColor = Color.White;
			comboBoxChoixGC.DropDownStyle = ComboBoxStyle.DropDownList;
			comboBoxChoixGC.FormattingEnabled = true;
			comboBoxChoixGC.Name = "comboBoxChoixGC";
			resources.ApplyResources(comboBoxTypeGC, "comboBoxTypeGC");
			comboBoxTypeGC.BackColor = Color.White;
			comboBoxTypeGC.DropDownStyle = ComboBoxStyle.DropDownList;
			comboBoxTypeGC.FormattingEnabled = true;
			comboBoxTypeGC.Name = "comboBoxTypeGC";
			comboBoxTypeGC.SelectedValueChanged += comboBoxTypeGC_SelectedValueChanged;
			resources.ApplyResources(gb_Nombre, "gb_Nombre");
			gb_Nombre.BackColor = Color.Transparent;
			gb_Nombre.Controls.Add(label7);
			gb_Nombre.Controls.Add(num_NbTour);
			gb_Nombre.Name = "gb_Nombre";
			gb_Nombre.TabStop = false;
			resources.ApplyResources(label7, "label7");
			label7.Name = "label7";
			resources.ApplyResources(num_NbTour, "num_NbTour");
			num_NbTour.BackColor = Color.White;
			num_NbTour.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
			num_NbTour.Minimum = new decimal(new int[] { 1000, 0, 0, -2147483648 });
			num_NbTour.Name = "num_NbTour";
			num_NbTour.Value = new decimal(new int[] { 1, 0, 0, 0 });
			resources.ApplyResources(bt_Annule, "bt_Annule");
			bt_Annule.BackColor = Color.White;
			bt_Annule.DialogResult = DialogResult.Cancel;
			bt_Annule.Image = Noemi.Properties.Resources.annuler_16;
			bt_Annule.Name = "bt_Annule";
			bt_Annule.UseVisualStyleBackColor = false;
			bt_Annule.Click += bt_Annule_Click;
			bt_Annule.KeyPress += textBoxHauteur_KeyPress;
			resources.ApplyResources(bt_Ok, "bt_Ok");
			bt_Ok.BackColor = Color.White;
			bt_Ok.Image = Noemi.Properties.Resources.ok_16;
			bt_Ok.Name = "bt_Ok";
			bt_Ok.UseVisualStyleBackColor = false;
			bt_Ok.Click += bt_Ok_Click;
			resources.ApplyResources(groupBox3, "groupBox3");
			groupBox3.Controls.Add(label12);
			groupBox3.Name = "groupBox3";
			groupBox3.TabStop = false;
			resources.ApplyResources(label12, "label12");
			label12.Name = "label12";
			resources.ApplyResources(groupBox4, "groupBox4");
			groupBox4.Controls.Add(textBoxnbAcces);
			groupBox4.Controls.Add(label11);
			groupBox4.Name = "groupBox4";
			groupBox4.TabStop = false;
			resources.ApplyResources(textBoxnbAcces, "textBoxnbAcces");
			textBoxnbAcces.Name = "textBoxnbAcces";
			resources.ApplyResources(label11, "label11");
			label11.Name = "label11";
			resources.ApplyResources(JonctionsMontant, "JonctionsMontant");
			JonctionsMontant.Controls.Add(cbb_Goupilles);
			JonctionsMontant.Name = "JonctionsMontant";
			JonctionsMontant.TabStop = false;
			resources.ApplyResources(cbb_Goupilles, "cbb_Goupilles");
			cbb_Goupilles.BackColor = Color.White;
			cbb_Goupilles.DropDownStyle = ComboBoxStyle.DropDownList;
			cbb_Goupilles.FormattingEnabled = true;
			cbb_Goupilles.Name = "cbb_Goupilles";
			resources.ApplyResources(pictureBox1, "pictureBox1");
			pictureBox1.Name = "pictureBox1";
			pictureBox1.TabStop = false;
			resources.ApplyResources(lb_Responsabilite, "lb_Responsabilite");
			lb_Responsabilite.BackColor = Color.FromArgb(239, 77, 63);
			lb_Responsabilite.BorderStyle = BorderStyle.FixedSingle;
			lb_Responsabilite.ForeColor = Color.White;
			lb_Responsabilite.Name = "lb_Responsabilite";
			resources.ApplyResources(groupBox5, "groupBox5");
			groupBox5.Controls.Add(comboBoxDiag);
			groupBox5.Name = "groupBox5";
			groupBox5.TabStop = false;
			resources.ApplyResources(comboBoxDiag, "comboBoxDiag");
			comboBoxDiag.BackColor = Color.White;
			comboBoxDiag.DropDownStyle = ComboBoxStyle.DropDownList;
			comboBoxDiag.FormattingEnabled = true;
			comboBoxDiag.Name = "comboBoxDiag";
			resources.ApplyResources(uC_TableauConfigCirculaire1, "uC_TableauConfigCirculaire1");
			uC_TableauConfigCirculaire1.Name = "uC_TableauConfigCirculaire1";
			resources.ApplyResources(uC_SocleDepart1, "uC_SocleDepart1");
			uC_SocleDepart1.Name = "uC_SocleDepart1";
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			Controls.Add(groupBox5);
			Controls.Add(lb_Responsabilite);
			Controls.Add(JonctionsMontant);
			Controls.Add(uC_TableauConfigCirculaire1);
			Controls.Add(groupBox4);
			Controls.Add(groupBox3);
			Controls.Add(uC_SocleDepart1);
			Controls.Add(pictureBox1);
			Controls.Add(gb_Nombre);
			Controls.Add(bt_Annule);
			Controls.Add(bt_Ok);
			Controls.Add(groupBox2);
			Controls.Add(grpb_Amarrage);
			Controls.Add(groupBox1);
			FormBorderStyle = FormBorderStyle.FixedSingle;
			MaximizeBox = false;
			Name = "FM_Circulaire";
			Load += FM_Circulaire_Load;
			groupBox1.ResumeLayout(false);
			groupBox1.PerformLayout();
			grpb_Amarrage.ResumeLayout(false);
			grpb_Amarrage.PerformLayout();
			((ISupportInitialize)num_amarrage).EndInit();
			groupBox2.ResumeLayout(false);
			gb_Nombre.ResumeLayout(false);
			gb_Nombre.PerformLayout();
			((ISupportInitialize)num_NbTour).EndInit();
			groupBox3.ResumeLayout(false);
			groupBox3.PerformLayout();
			groupBox4.ResumeLayout(false);
			groupBox4.PerformLayout();
			JonctionsMontant.ResumeLayout(false);
			((ISupportInitialize)pictureBox1).EndInit();
			groupBox5.ResumeLayout(false);
			ResumeLayout(false);
		}
	}
}
