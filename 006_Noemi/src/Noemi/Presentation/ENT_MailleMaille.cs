/*
 * Lets the user build, bay by bay, the ordered bay sequence of the structure held by an
 * ENT_Automatique form: each bay gets a length index from 1 to 9, an access flag, a diagonal flag
 * and optionally a two-bay clearance (a left half followed by a right half) with a height. Load
 * detaches the owner's counter handlers, snapshots its per-length bay, access and diagonal
 * counters, then creates, rebuilds or resumes the bay list and draws it. While the form is open
 * the owner's counters track bays 0 to cpt: a bay's counts are added when Next makes it current
 * and removed when Previous leaves it, so bays past cpt stay in the list uncounted. Validate
 * writes bays 0 to cpt into the structure's parallel arrays, drops the rest and reattaches the
 * owner's handlers; closing any other way restores the snapshot. During loading and navigation
 * this form's own radio and checkbox handlers are detached around programmatic changes so a bay is
 * not counted twice.
 */
using Noemi.Metier;
using Noemi.Properties;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation{
	/// <summary>
	/// Reads and writes the owner form's controls and its uneStructure directly, relying on the
	/// owner's counter panels holding only NumericUpDown controls whose TabIndex is 1–9 for bays,
	/// 11–19 for access and 21–29 for diagonals, one per length index.
	/// </summary>
	public class ENT_MailleMaille : Form{
		/// <summary>
		/// Owner form; its counters and uneStructure.OrdreMaille are the state this dialog edits.
		/// </summary>
		private ENT_Automatique Ent_Auto;

		/// <summary>
		/// Decimal separator of the current culture, used to parse the owner's height text whether
		/// it was typed with a point or a comma.
		/// </summary>
		private string Separateur = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
		/// <summary>
		/// Index of the current bay in uneStructure.OrdreMaille; the bay number shown is cpt + 1,
		/// and validation keeps bays 0 to cpt.
		/// </summary>
		private int cpt;
		/// <summary>
		/// Sum of image widths computed by AfficherSeparateurImage.
		/// </summary>
		private int tailleTotale;
		/// <summary>
		/// Running x position used by AffichageSeparateurImage while placing pictures and labels.
		/// </summary>
		private int positionX;
		/// <summary>
		/// Total bays over the owner's nine bay counters at load, summed by isMailleInEntAuto; it
		/// sizes listeDiago and decides whether ChargerOrdreMailleDegagement appends bays.
		/// </summary>
		private int nbMailleTotal;
		/// <summary>
		/// Snapshot of the owner's bay counters at load, indexed by length index minus 1; it feeds
		/// the default layouts and is written back when the form closes without validation.
		/// </summary>
		private int[] nbMailleNUD = new int[9];
		/// <summary>
		/// Same snapshot for the access counters, then for the diagonal counters.
		/// </summary>
		private int[] nbAccesNUD = new int[9];
		private int[] nbDiagoNUD = new int[9];
		/// <summary>
		/// Per-length bay counts at load; ChargerOrdreMailleDegagement subtracts each bay it places
		/// from the stored sequence, so what remains is the number of bays of that length still to
		/// append.
		/// </summary>
		private int[] nbTotalMaille = new int[9];
		/// <summary>
		/// Length labels indexed by length index minus 1, so index 8 shows "2.5".
		/// </summary>
		private string[] nomLabelLongueur = new string[]{".3", ".5", ".7", "1", "1.5", "1.8", "2", "2.5", "3"};
		/// <summary>
		/// Orientation given to the bay being added or revisited: "Aucun", "Gauche" for a
		/// clearance's left half or "Droite" for its right half.
		/// </summary>
		private string degagementOrientation = "Aucun";
		/// <summary>
		/// Picture, number label and length label of each bay; all three lists share the bay's
		/// index in OrdreMaille.
		/// </summary>
		private List<PictureBox> listeDesPictureBox = new List<PictureBox>();
		private List<Label> listeDesLabelsNumero = new List<Label>();
		private List<Label> listeDesLabelsLongueur = new List<Label>();
		/// <summary>
		/// Heights offered for a beam clearance, a moise/diagonal clearance and both together,
		/// built from the owner's height on load; the combo box binds one of them and each bay
		/// stores an index into it.
		/// </summary>
		private List<float> HauteurPoutre = new List<float>();
		private List<float> HauteurMoiseDiago = new List<float>();
		private List<float> HauteurMoiseDiagoPoutre = new List<float>();
		private List<int> HauteurDegagement = new List<int>();
		/// <summary>
		/// Set by Validate just before Close so FormClosing keeps the edits instead of restoring
		/// the snapshot.
		/// </summary>
		private bool fermetureParValidation;
		/// <summary>
		/// True after a left half has been opened and its right half is still due;
		/// BT_MailleSuivante_Click uses it to alternate Gauche and Droite.
		/// </summary>
		private bool orientationDegagement;

		private IContainer components;
		private GroupBox gb_Longueur;
		private RadioButton rb_300;
		private RadioButton rb_250;
		private RadioButton rb_200;
		private RadioButton rb_180;
		private RadioButton rb_150;
		private RadioButton rb_100;
		private RadioButton rb_070;
		private RadioButton rb_050;
		private RadioButton rb_035;
		private GroupBox groupBox2;
		private RadioButton rb_Acces;
		private RadioButton rb_SansAcces;
		private GroupBox groupBox3;
		private RadioButton rb_Diago;
		private RadioButton rb_SansDiago;
		private GroupBox gb_Degagement;
		private Label label1;
		private Label lbl_NbMaille;
		private Button BT_MaillePrecedente;
		private Button BT_MailleSuivante;
		private Button BT_valider;
		private Panel pan_Maille;
		private Panel pan_Longueur;
		private Panel pan_Numero;
		private Label label2;
		private ComboBox cbb_HauteurDegag;
		private CheckBox cb_MoiseDiago;
		private CheckBox cb_Franchissement;

		/// <summary>
		/// Keeps the owner; the bay list and the owner's counters are set up in MailleMaille_Load.
		/// </summary>
		public ENT_MailleMaille(ENT_Automatique unForm){
			InitializeComponent();
			ToolBox.initSocieteForm(this);
			Ent_Auto = unForm;
		}

		#region Methodes

		/// <summary>
		/// Prepares the owner and this form, then takes one of three starts: a single default bay
		/// when the owner has no bays, a rebuilt list when the stored list is empty or flagged as
		/// modified, or the stored list resumed at its last bay.
		/// </summary>
		private void MailleMaille_Load(object sender, EventArgs e){
			#region Desactivation
			// Detaching the owner's handlers first means the counter writes below do not trigger
			// the owner's own recalculations; BT_valider_Click or FormClosing reattach them.
			DisableNUDEntAuto();
			DisableNUDAccEntAuto();
			DisableNUDDiaEntAuto();
			DisableRBCheckedChanged();

			// Both run while this form's radio handlers are detached, so forcing "no diagonal" or
			// disabling lengths changes no counter.
			DisableDiagoContreventement();
			DisableMailleTypeGC();

			// NumericUpDown.Value throws when set outside Minimum..Maximum, so the limits are
			// widened before this form starts adding and removing counts; the real maxima come
			// back in SetRealMaximumNUDAccesDiagoValue.
			SetMaximumNUDAccesDiagoValue();
			SetMinimumNUDMaille();

			// The three height lists must exist before any stored height index is read back in
			// ChargerOrdreMailleDegagement.
			SetHauteurPoutre();
			SetHauteurMoiseDiago();
			SetHauteurMoiseDiagoPoutre();
			#endregion

			#region Cpt, NUD, Maille
			// The snapshot must precede every counter change, including the increment made for the
			// default first bay.
			EnregistrementStructureInitialeDefaut();
			#region Premiere fois
			// isMailleInEntAuto also accumulates nbMailleTotal and nbTotalMaille, so it must run
			// exactly once per form.
			if(!isMailleInEntAuto()){
				Ent_Auto.uneStructure.OrdreMaille = new List<Maille>();
				// cpt is 0, so this becomes bay 0: length index 8 ("2.5"), the current access and
				// diagonal choices and the clearance type read from the checkboxes.
				RemplirOrdreMaille(8, 18, rb_Acces.Checked, 28, rb_Diago.Checked, TypeDegagement(), "Aucun");
				// The owner now counts this bay: its 2.5 bay counter rises by one, and the
				// diagonal counter too if the diagonal option is still checked.
				AddValueNUDEntAutoMaille(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM);
				if(rb_Diago.Checked){
					AddValueNUDEntAutoDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD);
				}
			}
			#endregion
			#region Deuxieme fois
			//Ordre Maille est l'ensemble des mailles trie par ordre
			else if(Ent_Auto.uneStructure.OrdreMaille.Count == 0 || Ent_Auto.uneStructure.isModifiedOrdreMaille){
				// A stored clearance needs the positional rebuild, which reads the arrays written
				// by BT_valider_Click; otherwise bays are spread by length from the counters
				// alone.
				if(Ent_Auto.uneStructure.isDegagement){
					ChargerOrdreMailleDegagement();
				}
				else{
					ChargerOrdreMailleParDefaut();
				}
			}
			//cpt = 0 -> length = 1 ; cpt = n, length = n+1
			else{
				// An unchanged stored list is resumed at its last bay: 5 stored bays give cpt 4
				// and show 5.
				cpt = Ent_Auto.uneStructure.OrdreMaille.Count-1;
				lbl_NbMaille.Text = (cpt+1).ToString();
			}
			#endregion

			// Handlers are still detached, so aligning the radio buttons with the current bay
			// changes no counter.
			FocusRBMaille(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM);
			FocusRBAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces);
			FocusRBDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago);
			#endregion

			#region Affichage
			AfficherImage();
			#endregion

			// From here on, user clicks update the current bay and the owner's counters.
			EnableRBCheckedChanged();

			#region Button Precedent
			if(cpt > 0){
				BT_MaillePrecedente.Enabled = true;
			}
			else{
				BT_MaillePrecedente.Enabled = false;
			}
			#endregion
		}

		#region Structure
		/// <summary>
		/// Each counter's TabIndex minus its panel offset (1, 11 or 21) gives its slot, so the 2.5
		/// bay counter with TabIndex 8 lands in slot 7.
		/// </summary>
		private void EnregistrementStructureInitialeDefaut(){
			foreach(NumericUpDown nud in Ent_Auto.pan_mailles.Controls){ nbMailleNUD[nud.TabIndex-1] = (int)nud.Value; }
			foreach(NumericUpDown nudA in Ent_Auto.pan_acces.Controls){ nbAccesNUD[nudA.TabIndex-11] = (int)nudA.Value; }
			foreach(NumericUpDown nudD in Ent_Auto.pan_diago.Controls){ nbDiagoNUD[nudD.TabIndex-21] = (int)nudD.Value; }
		}

		/// <summary>
		/// Writes the snapshot back; the owner's handlers are still detached when FormClosing calls
		/// this, so the owner does not react to each write.
		/// </summary>
		private void ChargerStructureInitialeDefaut(){
			foreach(NumericUpDown nud in Ent_Auto.pan_mailles.Controls){ nud.Value = nbMailleNUD[nud.TabIndex-1]; }
			foreach(NumericUpDown nudA in Ent_Auto.pan_acces.Controls){ nudA.Value = nbAccesNUD[nudA.TabIndex-11]; }
			foreach(NumericUpDown nudD in Ent_Auto.pan_diago.Controls){ nudD.Value = nbDiagoNUD[nudD.TabIndex-21]; }
		}

		/// <summary>
		/// Returns whether any bay counter is non-zero; the loop visits all counters so the totals
		/// get every count, e.g. counters of 2 and 3 give nbMailleTotal 5.
		/// </summary>
		private bool isMailleInEntAuto(){
			bool isMaille = false;

			foreach(NumericUpDown nud in Ent_Auto.pan_mailles.Controls){
				if(nud.Value != 0){
					isMaille = true;
					nbMailleTotal = nbMailleTotal+(int)nud.Value;
					nbTotalMaille[nud.TabIndex - 1] = nbTotalMaille[nud.TabIndex - 1] + (int)nud.Value;
				}
			}

			return isMaille;
		}

		/// <summary>
		/// Appends a bay and fills it through OrdreMaille[cpt], so callers must have cpt equal to
		/// the list count before the call.
		/// </summary>
		private void RemplirOrdreMaille(int indexNUDM, int indexNUDA, bool isAcces, int indexNUDD, bool isDiago, int typeDegagement, string orientationDegagement){
			Ent_Auto.uneStructure.OrdreMaille.Add(new Maille());

			Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM = indexNUDM;
			Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA = indexNUDA;
			Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces = isAcces;
			Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD = indexNUDD;
			Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago = isDiago; 
			Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = typeDegagement;
			Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = orientationDegagement;
			// Runs after typeDegagement is set because IndexHauteurDegagement reads that field: a
			// bay without clearance gets 0, otherwise the combo box's current selection.
			Ent_Auto.uneStructure.OrdreMaille[cpt].indexHauteurDegagement = IndexHauteurDegagement();
		}

		/// <summary>
		/// Rebuilds the list from the snapshot counters alone: bays grouped by length index 1 to 9,
		/// each group's accesses and diagonals spread evenly over it, and no clearance.
		/// </summary>
		private void ChargerOrdreMailleParDefaut(){
			int debut = 0;
			int intervalleA;
			int intervalleD;
			int NUDM;
			int NUDA;
			int NUDD;

			int nbMaille = 0;
			// nbMaille is the sum of the snapshot counters and sizes the flag arrays.
			for(int i = 0;i<nbMailleNUD.Length;i++){
				nbMaille = nbMaille+nbMailleNUD[i];
			}
			bool[] accesMaille = new bool[nbMaille];
			bool[] diagoMaille = new bool[nbMaille];

			cpt = 0;
			Ent_Auto.uneStructure.OrdreMaille = new List<Maille>();

			#region premiere boucle
			//prepare les booleens qui permettent de metter les accès et les diagos
			for(int nbMailleType = 0;nbMailleType<9;nbMailleType++){
				// For a group of n bays with k accesses, the first goes at the group start and the
				// i-th at i*(n-1)/(k-1) in integer division, so the last lands on the final bay; n
				// = 5, k = 3 gives offsets 0, 2 and 4, and k = 1 gives offset 0 only.
				NUDA = nbAccesNUD[nbMailleType];
				NUDD = nbDiagoNUD[nbMailleType];
				intervalleA = nbMailleNUD[nbMailleType]-1;
				intervalleD = nbMailleNUD[nbMailleType]-1;

				if(NUDA > 0){
					accesMaille[0+debut] = true;
				}
				for(int i =1;i < NUDA;i++){
					accesMaille[i*intervalleA/(NUDA-1)+debut] = true;
				}

				if(NUDD>0){
					diagoMaille[0+debut] = true;
				}
				for(int i = 1;i < NUDD;i++){
					diagoMaille[i*intervalleD/(NUDD-1)+debut] = true;
				}
				// debut moves to the first bay of the next length group.
				debut = debut + nbMailleNUD[nbMailleType];
			}
			#endregion

			#region deuxieme boucle
			//le but -> remplir entièrement la structure maille
			for(int nbMailleType = 0;nbMailleType<9;nbMailleType++){
				// In this pass cpt is both the position in the flag arrays and the index of the
				// bay being appended, which RemplirOrdreMaille requires.
				for(int cptSousMaille = 0 ; cptSousMaille < nbMailleNUD[nbMailleType];cptSousMaille++){
					NUDM = nbMailleType+1;
					NUDA = NUDM+10;
					NUDD = NUDM+20;

					RemplirOrdreMaille(NUDM,NUDA,accesMaille[cpt],NUDD,diagoMaille[cpt],0,"Aucun");
					cpt++;
				}
			}
			#endregion

			// cpt now equals the number of bays, which is shown, then drops to the last index.
			lbl_NbMaille.Text = cpt.ToString();
			cpt--;
		}

		/// <summary>
		/// Rebuilds the list from the arrays stored by BT_valider_Click (OrdreMailles with its
		/// trailing -1 slot, degagementMaille and hauteurDegagement), then appends any bays the
		/// owner's counters hold beyond that sequence.
		/// </summary>
		private void ChargerOrdreMailleDegagement(){
			int decalageHauteurDegagement = 0;
			int[] nbPositionAcces = new int[9];
			int[] nbPositionDiago = new int[9];
			int debut = 0;
			int nbMaille = 0;
			// Indexed by final bay position, for the appended bays.
			bool[] listeDiago = new bool[nbMailleTotal+1];
			bool acces = false;
			bool diago = false;
			string degagementOrientation = "Aucun";

			for(int i = 0;i<nbMailleNUD.Length;i++){
				nbMaille = nbMaille+nbMailleNUD[i];
			}
			// Diagonal flags spread per length group as in ChargerOrdreMailleParDefaut, then read
			// by stored position.
			bool[] listeDesDiagonales = new bool[nbMaille];
			cpt = 0;
			Ent_Auto.uneStructure.OrdreMaille = new List<Maille>();

			#region Prérequis Diago
			for(int nbMailleType = 0;nbMailleType<9;nbMailleType++){
				int NUDD = nbDiagoNUD[nbMailleType];
				int intervalleD = nbMailleNUD[nbMailleType]-1;

				if(NUDD>0){
					listeDesDiagonales[0+debut] = true;
				}
				for(int i = 1;i < NUDD;i++){
					listeDesDiagonales[i*intervalleD/(NUDD-1)+debut] = true;
				}
				debut = debut + nbMailleNUD[nbMailleType];
			}
			#endregion

			cpt = 0;
			Ent_Auto.uneStructure.OrdreMaille = new List<Maille>();
			// Per-length count of clearance bays, rebuilt from the stored flags.
			Ent_Auto.uneStructure.NUPValueD = new int[9];
			// Length - 1 skips the trailing -1 slot.
			for(int i = 0;i < Ent_Auto.uneStructure.OrdreMailles.Length-1;i++){
				decalageHauteurDegagement = 0;
				degagementOrientation = "Aucun";
				int index = 0;
				if(Ent_Auto.uneStructure.degagementMaille[i] == true){
					Ent_Auto.uneStructure.NUPValueD[Ent_Auto.uneStructure.OrdreMailles[i]-1]++;

					// Clearance bays come in pairs: one whose previous bay is not a clearance
					// opens the pair as Gauche, the next closes it as Droite.
					if(!Ent_Auto.uneStructure.degagementMaille[i-1]){
						degagementOrientation = "Gauche";
					}
					else{
						degagementOrientation = "Droite";
					}

					// The value stored at i encodes the clearance type: 0 for the moise/diagonal
					// type, 2..4 for the beam type, 20..40 for both. The height itself sits at i -
					// 1 in thousandths and is matched back to an index in the matching list; the beam
					// type's is stored 0.5 above the chosen one, as ENT_Degagement stores it.
					if(Ent_Auto.uneStructure.hauteurDegagement[i] == 0){
						decalageHauteurDegagement = 100;
						// Rounding to one decimal and parsing the text back gives a float that
						// compares equal to the rounded list entries; IndexOf returns -1 when none
						// matches.
						index = HauteurMoiseDiago.IndexOf(float.Parse(Math.Round(Ent_Auto.uneStructure.hauteurDegagement[i - 1] / 1000, 1).ToString()));
					}
					else if(Ent_Auto.uneStructure.hauteurDegagement[i] > 0 && Ent_Auto.uneStructure.hauteurDegagement[i] < 10){
						decalageHauteurDegagement = 10;
						index = HauteurPoutre.IndexOf(float.Parse(Math.Round(Ent_Auto.uneStructure.hauteurDegagement[i - 1] / 1000 - 0.5, 1).ToString()));
					}
					else{
						decalageHauteurDegagement = 1000;
						index = HauteurMoiseDiagoPoutre.IndexOf(float.Parse(Math.Round(Ent_Auto.uneStructure.hauteurDegagement[i - 1] / 1000, 1).ToString()));
					}
				}

				// Accesses go to the first non-clearance bays of each length in stored order, up
				// to the snapshot's access count for that length; clearance bays get none.
				if(nbPositionAcces[Ent_Auto.uneStructure.OrdreMailles[i]-1]<nbAccesNUD[Ent_Auto.uneStructure.OrdreMailles[i]-1] && Ent_Auto.uneStructure.degagementMaille[i] == false){
					acces = true;
					nbPositionAcces[Ent_Auto.uneStructure.OrdreMailles[i]-1]++;
				}
				else{
					acces = false;
				}
				
				if(listeDesDiagonales[i]){
					diago = true;
				}
				else{
					diago = false;
				}

				// The access and diagonal counter indexes follow from the length index by adding
				// 10 and 20.
				RemplirOrdreMaille(Ent_Auto.uneStructure.OrdreMailles[i], Ent_Auto.uneStructure.OrdreMailles[i] + 10, acces, Ent_Auto.uneStructure.OrdreMailles[i] + 20, diago, decalageHauteurDegagement, degagementOrientation);
				// Replaces the index RemplirOrdreMaille took from the combo box with the one
				// decoded above, which stays 0 for bays without clearance.
				Ent_Auto.uneStructure.OrdreMaille[cpt].indexHauteurDegagement = index;
				// Leaves in nbTotalMaille the bays of each length not yet placed.
				nbTotalMaille[Ent_Auto.uneStructure.OrdreMailles[i] - 1] = nbTotalMaille[Ent_Auto.uneStructure.OrdreMailles[i] - 1] - 1;
				cpt++;
			}

			// When the counters hold more bays than the stored sequence, the remainder is appended
			// by ascending length index.
			if(Ent_Auto.uneStructure.OrdreMailles.Length-1 < nbMailleTotal){
				int positionMax = 0;
				for(int nbMailleType = 0;nbMailleType < 9;nbMailleType++){
					int NUDDType = nbDiagoNUD[nbMailleType];
					int index = 0;
					// Diagonal positions here use i*(n-1)/k: a group of 5 bays with 2 diagonals
					// starting at position 0 gets offsets 0 and 2.
					for(int i = nbPositionDiago[nbMailleType]; i < nbDiagoNUD[nbMailleType]; i++){
						index = i*(nbMailleNUD[nbMailleType]-1)/NUDDType+positionMax;
						listeDiago[index] = true;
					}
					positionMax = positionMax+nbMailleNUD[nbMailleType];
				}

				for(int i = 0;i < nbTotalMaille.Length; i++){
					if(nbTotalMaille[i]!=0){
						for(int j = 0; j < nbTotalMaille[i]; j++){
							// Appended bays carry no clearance; their diagonal flag is read at
							// their final position cpt.
							RemplirOrdreMaille(i + 1, i + 11, acces, i + 21, listeDiago[cpt], 0, "Aucun");
							cpt++;
						}
					}
				}
			}
			
			// Same ending as ChargerOrdreMailleParDefaut: show the count and leave cpt on the last
			// bay.
			lbl_NbMaille.Text = cpt.ToString();
			cpt--;
		}
		#endregion

		#region Desactivation/Activation
		/// <summary>
		/// Detaches every handler that edits the current bay or the owner's counters, so code can
		/// set radio buttons, checkboxes and the combo box silently; each call needs exactly one
		/// later EnableRBCheckedChanged, since a handler added twice runs twice.
		/// </summary>
		private void DisableRBCheckedChanged(){
			rb_SansAcces.CheckedChanged -= rb_SansAcces_CheckedChanged;
			rb_Acces.CheckedChanged -= rb_Acces_CheckedChanged;
			rb_SansDiago.CheckedChanged -= rb_SansDiago_CheckedChanged;
			rb_Diago.CheckedChanged -= rb_Diago_CheckedChanged;
			foreach(RadioButton radioButton in gb_Longueur.Controls){ radioButton.CheckedChanged -= rb_Maille_CheckedChanged; }
			cb_Franchissement.CheckedChanged -= cb_Franchissement_CheckedChanged;
			// Both checkboxes share cb_Franchissement_CheckedChanged.
			cb_MoiseDiago.CheckedChanged -= cb_Franchissement_CheckedChanged;
			cbb_HauteurDegag.SelectedIndexChanged -= cbb_HauteurDegag_SelectedIndexChanged;
		}

		/// <summary>
		/// Mirror of DisableRBCheckedChanged.
		/// </summary>
		private void EnableRBCheckedChanged(){
			rb_SansAcces.CheckedChanged += rb_SansAcces_CheckedChanged;
			rb_Acces.CheckedChanged += rb_Acces_CheckedChanged;
			rb_SansDiago.CheckedChanged += rb_SansDiago_CheckedChanged;
			rb_Diago.CheckedChanged += rb_Diago_CheckedChanged;
			foreach(RadioButton radioButton in gb_Longueur.Controls){ radioButton.CheckedChanged += rb_Maille_CheckedChanged; }
			cb_Franchissement.CheckedChanged += cb_Franchissement_CheckedChanged;
			cb_MoiseDiago.CheckedChanged += cb_Franchissement_CheckedChanged;
			cbb_HauteurDegag.SelectedIndexChanged += cbb_HauteurDegag_SelectedIndexChanged;
		}

		/// <summary>
		/// Stops the owner reacting to its bay counters and to focus entering them while this form
		/// writes to them; EnableNUDEntAuto reverses it.
		/// </summary>
		private void DisableNUDEntAuto(){
			Ent_Auto.num_M035.ValueChanged -= Ent_Auto.num_M035_ValueChanged;
			Ent_Auto.num_M050.ValueChanged -= Ent_Auto.num_M050_ValueChanged;
			Ent_Auto.num_M070.ValueChanged -= Ent_Auto.num_M070_ValueChanged;
			Ent_Auto.num_M100.ValueChanged -= Ent_Auto.num_M100_ValueChanged;
			Ent_Auto.num_M150.ValueChanged -= Ent_Auto.num_M150_ValueChanged;
			Ent_Auto.num_M180.ValueChanged -= Ent_Auto.num_M180_ValueChanged;
			Ent_Auto.num_M200.ValueChanged -= Ent_Auto.num_M200_ValueChanged;
			Ent_Auto.num_M250.ValueChanged -= Ent_Auto.num_M250_ValueChanged;
			Ent_Auto.num_M300.ValueChanged -= Ent_Auto.num_M300_ValueChanged;

			foreach(NumericUpDown nud in Ent_Auto.pan_mailles.Controls){ nud.Enter -= Ent_Auto.numFocusChanged_Enter; }
		}

		/// <summary>
		/// The access and diagonal counters are detached and reattached as two further pairs.
		/// </summary>
		private void DisableNUDAccEntAuto(){
			foreach(NumericUpDown nudA in Ent_Auto.pan_acces.Controls){ nudA.ValueChanged -= Ent_Auto.num_Acces_ValueChanged; }
		}

		private void DisableNUDDiaEntAuto(){
			foreach(NumericUpDown nudD in Ent_Auto.pan_diago.Controls){ nudD.ValueChanged -= Ent_Auto.num_Diago_ValueChanged; }
		}

		private void EnableNUDDiaEntAuto(){
			foreach(NumericUpDown nudD in Ent_Auto.pan_diago.Controls){ nudD.ValueChanged += Ent_Auto.num_Diago_ValueChanged; }
		}

		private void EnableNUDAccEntAuto(){
			foreach(NumericUpDown nudA in Ent_Auto.pan_acces.Controls){ nudA.ValueChanged += Ent_Auto.num_Acces_ValueChanged; }
		}

		private void EnableNUDEntAuto(){
			Ent_Auto.num_M035.ValueChanged += Ent_Auto.num_M035_ValueChanged;
			Ent_Auto.num_M050.ValueChanged += Ent_Auto.num_M050_ValueChanged;
			Ent_Auto.num_M070.ValueChanged += Ent_Auto.num_M070_ValueChanged;
			Ent_Auto.num_M100.ValueChanged += Ent_Auto.num_M100_ValueChanged;
			Ent_Auto.num_M150.ValueChanged += Ent_Auto.num_M150_ValueChanged;
			Ent_Auto.num_M180.ValueChanged += Ent_Auto.num_M180_ValueChanged;
			Ent_Auto.num_M200.ValueChanged += Ent_Auto.num_M200_ValueChanged;
			Ent_Auto.num_M250.ValueChanged += Ent_Auto.num_M250_ValueChanged;
			Ent_Auto.num_M300.ValueChanged += Ent_Auto.num_M300_ValueChanged;

			foreach(NumericUpDown nud in Ent_Auto.pan_mailles.Controls){ nud.Enter += Ent_Auto.numFocusChanged_Enter; }
		}

		/// <summary>
		/// Without a palee bracing no bay may carry a diagonal: "no diagonal" is forced and the
		/// diagonal option locked.
		/// </summary>
		private void DisableDiagoContreventement(){
			if(Ent_Auto.uneStructure.MonContrevt.palee == false){
				rb_SansDiago.Checked = true;
				rb_Diago.Enabled = false;
			}
		}

		/// <summary>
		/// Owner type index 2 leaves only lengths 1.5, 2, 2.5 and 3 selectable; type index 3
		/// disables .3, .5 and 1.8.
		/// </summary>
		private void DisableMailleTypeGC(){
			if(Ent_Auto.cbb_TypeGC.SelectedIndex == 2){
				rb_035.Enabled = false;
				rb_050.Enabled = false;
				rb_070.Enabled = false;
				rb_100.Enabled = false;
				rb_180.Enabled = false;
			}

			if(Ent_Auto.cbb_TypeGC.SelectedIndex == 3){
				rb_035.Enabled = false;
				rb_050.Enabled = false;
				rb_180.Enabled = false;
			}
		}

		/// <summary>
		/// 99 is a working ceiling while bays are edited; the real maxima are restored on
		/// validation or cancel.
		/// </summary>
		private void SetMaximumNUDAccesDiagoValue(){
			foreach(NumericUpDown nudA in Ent_Auto.pan_acces.Controls){ nudA.Maximum = 99; }
			foreach(NumericUpDown nudD in Ent_Auto.pan_diago.Controls){ nudD.Maximum = 99; }
		}

		/// <summary>
		/// Lets a bay counter drop to 0 when Previous removes the last bay of a length.
		/// </summary>
		private void SetMinimumNUDMaille(){
			foreach(NumericUpDown nud in Ent_Auto.pan_mailles.Controls){ nud.Minimum = 0; }
		}

		/// <summary>
		/// Each access and diagonal counter is capped at the current bay count of its length: with
		/// three 2.5 bays, the 2.5 access and diagonal counters top out at 3.
		/// </summary>
		private void SetRealMaximumNUDAccesDiagoValue(){
			int[] listMailleTemp = new int[9];

			foreach(NumericUpDown nud in Ent_Auto.pan_mailles.Controls){ listMailleTemp[nud.TabIndex-1] = (int)nud.Value; }
			foreach(NumericUpDown nudA in Ent_Auto.pan_acces.Controls){ nudA.Maximum = listMailleTemp[nudA.TabIndex-11]; }
			foreach(NumericUpDown nudD in Ent_Auto.pan_diago.Controls){ nudD.Maximum = listMailleTemp[nudD.TabIndex-21]; }
		}
		#endregion

		#region Hauteur
		/// <summary>
		/// Beam clearance heights run from the owner's height minus 0.5 down in 0.5 steps while
		/// above 1.5, so a height of 4 gives 3.5, 3, 2.5 and 2.
		/// </summary>
		private void SetHauteurPoutre(){
			// Both separators are mapped to the culture's one before parsing, so "4.5" and "4,5"
			// read the same.
			for(float hauteur = (float.Parse(Ent_Auto.tb_Hauteur.Text.Replace(".", Separateur).Replace(",", Separateur)) - 0.5f); hauteur > 1.5f; hauteur = hauteur - 0.5f){
				// Rounding through decimal to one place removes float drift, so the values match
				// those parsed back in ChargerOrdreMailleDegagement.
				HauteurPoutre.Add((float)Math.Round((decimal)hauteur, 1));
			}
		}

		/// <summary>
		/// Moise/diagonal heights run from the owner's height minus 2 in steps of 2 while above
		/// 1.5; a height of 6 gives 4 and 2, and a height of 3 gives none and locks that checkbox.
		/// </summary>
		private void SetHauteurMoiseDiago(){
			for(float hauteur = (float.Parse(Ent_Auto.tb_Hauteur.Text.Replace(".", Separateur).Replace(",", Separateur)) - 2f); hauteur > 1.5f; hauteur = hauteur - 2f){
				HauteurMoiseDiago.Add((float)Math.Round((decimal)hauteur, 1));
			}
			if(HauteurMoiseDiago.Count == 0){
				cb_MoiseDiago.Enabled = false;
			}
		}

		/// <summary>
		/// Combined heights run from the owner's height minus 2.5 in steps of 2 while above 1.5; a
		/// height of 6 gives 3.5 only.
		/// </summary>
		private void SetHauteurMoiseDiagoPoutre(){
			for(float hauteur = (float.Parse(Ent_Auto.tb_Hauteur.Text.Replace(".", Separateur).Replace(",", Separateur)) - 2.5f); hauteur > 1.5f; hauteur = hauteur - 2f){
				HauteurMoiseDiagoPoutre.Add((float)Math.Round((decimal)hauteur, 1));
			}
		}
		#endregion

		#region Affichage
		/// <summary>
		/// Pictures sit at the top of their panel; only the x position varies.
		/// </summary>
		private PictureBox SetPictureBox(Image img, int width, int height, int location){
			PictureBox newPictureBox = new PictureBox{
				Image = img,
				Size = new Size(width, height),
				SizeMode = PictureBoxSizeMode.StretchImage,
				Location = new Point(location,0)
			};
			return newPictureBox;
		}

		/// <summary>
		/// Picks a bay's picture: a clearance half without access shows a beam or moise/diagonal
		/// clearance picture, the left variant for "Gauche" and the right one otherwise; any other
		/// bay shows one of four pictures by access and diagonal.
		/// </summary>
		private Image SetImage(int index){
			Image imageMaille;
			// Types 10 and 1000 share the beam clearance pictures.
			if((Ent_Auto.uneStructure.OrdreMaille[index].isAcces == false && Ent_Auto.uneStructure.OrdreMaille[index].typeDegagement == 10) || (Ent_Auto.uneStructure.OrdreMaille[index].isAcces == false && Ent_Auto.uneStructure.OrdreMaille[index].typeDegagement == 1000)){
				if(Ent_Auto.uneStructure.OrdreMaille[index].orientationDegagement.Equals("Gauche")){
					imageMaille = Resources.FRANPG;
				}
				else{
					imageMaille = Resources.FRANPD;
				}
			}
			else if(Ent_Auto.uneStructure.OrdreMaille[index].isAcces == false && Ent_Auto.uneStructure.OrdreMaille[index].typeDegagement == 100){
				if(Ent_Auto.uneStructure.OrdreMaille[index].orientationDegagement.Equals("Gauche")){
					imageMaille = Resources.FRANMDG;
				}
				else{
					imageMaille = Resources.FRANMDD;
				}
			}
			else if(Ent_Auto.uneStructure.OrdreMaille[index].isAcces == true && Ent_Auto.uneStructure.OrdreMaille[index].isDiago == true){
				imageMaille = Resources.MAAAD;
			}
			else if(Ent_Auto.uneStructure.OrdreMaille[index].isAcces == true && Ent_Auto.uneStructure.OrdreMaille[index].isDiago == false){
				imageMaille = Resources.MAASD;
			}
			else if(Ent_Auto.uneStructure.OrdreMaille[index].isAcces == false && Ent_Auto.uneStructure.OrdreMaille[index].isDiago == true){
				imageMaille = Resources.MSAAD;
			}
			else{
				imageMaille = Resources.MSASD;
			}
			return imageMaille;
		}

		/// <summary>
		/// Pixel width of a bay picture by length index, from 20 px for index 1 to 39 px for index
		/// 9; any other index gives 0.
		/// </summary>
		private int SetWidthImage(int index){
			int width = 0;
			switch(index){
				case 1:
					width = 20;
					break;
				case 2:
					width = 21;
					break;
				case 3:
					width = 22;
					break;
				case 4:
					width = 26;
					break;
				case 5:
					width = 27;
					break;
				case 6:
					width = 30;
					break;
				case 7:
					width = 33;
					break;
				case 8:
					width = 36;
					break;
				case 9:
					width = 39;
					break;
			}
			return width;
		}

		/// <summary>
		/// Rebuilds all three panels from OrdreMaille, one picture and two labels per bay at the
		/// same x.
		/// </summary>
		private void AfficherImage(){
			int taille = 0;
			listeDesPictureBox = new List<PictureBox>();
			listeDesLabelsNumero = new List<Label>();
			listeDesLabelsLongueur = new List<Label>();
			pan_Maille.Controls.Clear();
			pan_Longueur.Controls.Clear();
			pan_Numero.Controls.Clear();

			for(int i = 0;i < Ent_Auto.uneStructure.OrdreMaille.Count; i++){
				listeDesPictureBox.Add(SetPictureBox(SetImage(i),SetWidthImage(Ent_Auto.uneStructure.OrdreMaille[i].indexNUDM),56,taille));
				pan_Maille.Controls.Add(listeDesPictureBox[i]);
	
				listeDesLabelsNumero.Add(SetLabelNumero(i));
				pan_Numero.Controls.Add(listeDesLabelsNumero[i]);
				listeDesLabelsLongueur.Add(SetLabelLongueur(i));
				pan_Longueur.Controls.Add(listeDesLabelsLongueur[i]);

				// Each picture overlaps the previous one by 1 px: two 2.5 bays of 36 px sit at x 0
				// and 35.
				taille = taille + (listeDesPictureBox[i].Size.Width - 1);
			}
		}

		/// <summary>
		/// Returns true when the summed image widths exceed the maille panel width less 50 px;
		/// tailleTotale keeps the sum.
		/// </summary>
		private bool AfficherSeparateurImage(){
			bool isAAfficherSeparateur = false;
			tailleTotale = 0;

			foreach(PictureBox picture in listeDesPictureBox){
				tailleTotale = tailleTotale + picture.Image.Size.Width;
			}

			//Verifier si trop long !!!
			if(tailleTotale > pan_Maille.Width-50){
				isAAfficherSeparateur = true;
			}

			return isAAfficherSeparateur;
		}

		/// <summary>
		/// Redraws bays 0 to cpt only; when they do not fit, it shows the first bays, a 20 px
		/// separator picture, then enough of the last bays to fit within 535 px.
		/// </summary>
		private void AffichageSeparateurImage(){
			int taille = 0;
			pan_Maille.Controls.Clear();
			pan_Longueur.Controls.Clear();
			pan_Numero.Controls.Clear();

			positionX = 0;

			//Calcule la taille affiche
			for(int i = 0;i <= cpt;i++){ taille = taille + listeDesPictureBox[i].Size.Width; }

			// This width counts full picture widths, without the 1 px overlaps used when placing
			// them.
			if(taille < pan_Maille.Width){
				for(int i = 0;i <= cpt;i++){
					listeDesPictureBox[i].Location = new Point(positionX, 0);
					listeDesLabelsNumero[i].Location = new Point(positionX, 0);
					listeDesLabelsLongueur[i].Location = new Point(positionX, 0);

					pan_Numero.Controls.Add(listeDesLabelsNumero[i]);
					pan_Maille.Controls.Add(listeDesPictureBox[i]);
					pan_Longueur.Controls.Add(listeDesLabelsLongueur[i]);
					// The running x position advances with the same 1 px overlap as
					// AfficherImage.
					positionX = positionX + (listeDesPictureBox[i].Size.Width - 1);
				}
			}
			else{
				int index = 0;
				int tailleIncomplete = listeDesPictureBox[index].Size.Width;
				// Leading bays are placed while the running width, including the next bay, stays
				// within 247 px.
				while(tailleIncomplete <= 535 - 288){
					listeDesPictureBox[index].Location = new Point(positionX,0);
					listeDesLabelsNumero[index].Location = new Point(positionX,0);
					listeDesLabelsLongueur[index].Location = new Point(positionX,0);

					pan_Numero.Controls.Add(listeDesLabelsNumero[index]);
					pan_Maille.Controls.Add(listeDesPictureBox[index]);
					pan_Longueur.Controls.Add(listeDesLabelsLongueur[index]);

					positionX = positionX + (listeDesPictureBox[index].Size.Width - 1) ;
					index++;

					tailleIncomplete = tailleIncomplete + listeDesPictureBox[index].Size.Width;
				}

				PictureBox separateurImage = new PictureBox();
				separateurImage.Image = Resources.separateurMaille;
				separateurImage.Size = new Size(20, 56);
				separateurImage.Location = new Point(positionX,0);

				pan_Maille.Controls.Add(separateurImage);

				positionX = positionX + 20;

				// With twenty 36 px bays (taille 720), the first loop places bays 0–5, the
				// overflow is 720 + 20 - 535 = 205, skipping bays 6–11 consumes 216, and bays
				// 12–19 follow the separator, ending at x 510.
				int tailleZoneSeparateur = taille + 20 - 535;
				while(tailleZoneSeparateur > 0){
					tailleZoneSeparateur = tailleZoneSeparateur - listeDesPictureBox[index].Size.Width;	
					index++;
				}

				// Trailing bays continue right after the separator with the usual 1 px overlap.
				for(int i = index; i <= cpt;i++){
					listeDesPictureBox[i].Location = new Point(positionX,0);
					listeDesLabelsNumero[i].Location = new Point(positionX,0);
					listeDesLabelsLongueur[i].Location = new Point(positionX,0);
	
					pan_Numero.Controls.Add(listeDesLabelsNumero[i]);
					pan_Maille.Controls.Add(listeDesPictureBox[i]);
					pan_Longueur.Controls.Add(listeDesLabelsLongueur[i]);
	
					positionX = positionX + (listeDesPictureBox[i].Size.Width - 1);
				}
			}
		}

		/// <summary>
		/// Numbers bays from 1; the last bay of the list is drawn red, the others black.
		/// </summary>
		private Label SetLabelNumero(int index){
			Label newLabelNumero = new Label();
			newLabelNumero.Text = (index + 1).ToString();
			if(index == Ent_Auto.uneStructure.OrdreMaille.Count-1){
				newLabelNumero.ForeColor = Color.Red;
			}
			else{
				newLabelNumero.ForeColor = Color.Black;
			}
			
			newLabelNumero.TextAlign = ContentAlignment.MiddleCenter;
			newLabelNumero.Location = listeDesPictureBox[index].Location;
			newLabelNumero.Size = new Size(listeDesPictureBox[index].Size.Width, 17);

			return newLabelNumero;
		}

		/// <summary>
		/// The parameter shadows the cpt field and is the bay being labelled.
		/// </summary>
		private Label SetLabelLongueur(int cpt){
			Label newLabelLongueur = new Label{
				Text = nomLabelLongueur.GetValue(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM-1).ToString(),
				Font = new Font("Microsoft Sans Serif", 7),
				TextAlign = ContentAlignment.MiddleCenter,
				Location = listeDesPictureBox[cpt].Location,
				Size = new Size(listeDesPictureBox[cpt].Size.Width, 17)
			};
			return newLabelLongueur;
		}
		#endregion
		#endregion

		#region Focus
		/// <summary>
		/// Checks the radio button of a length index; any other value checks none. Every caller
		/// runs with handlers detached, since checking a button otherwise runs
		/// rb_Maille_CheckedChanged and changes counters.
		/// </summary>
		private void FocusRBMaille(int indexMaille){
			switch(indexMaille){
				case 1:
					rb_035.Checked = true;
					break;
				case 2:
					rb_050.Checked = true;
					break;
				case 3:
					rb_070.Checked = true;
					break;
				case 4:
					rb_100.Checked = true;
					break;
				case 5:
					rb_150.Checked = true;
					break;
				case 6:
					rb_180.Checked = true;
					break;
				case 7:
					rb_200.Checked = true;
					break;
				case 8:
					rb_250.Checked = true;
					break;
				case 9:
					rb_300.Checked = true;
					break;
			}
		}

		/// <summary>
		/// Checking either button of the pair unchecks the other, so one call sets both.
		/// </summary>
		private void FocusRBAcces(bool isAcces){
			if(isAcces){
				rb_Acces.Checked = true;
			}
			else{
				rb_SansAcces.Checked = true;
			}
		}

		private void FocusRBDiago(bool isDiago){
			if(isDiago){
				rb_Diago.Checked = true;
			}
			else{
				rb_SansDiago.Checked = true;
			}
		}

		/// <summary>
		/// Reads the type from the current bay rather than the argument and only checks boxes: 10
		/// checks the beam box, 100 the moise/diagonal box, 1000 both; unchecking is left to the
		/// callers.
		/// </summary>
		private void FocusRBFranchissement(int typeDegagement){
			//Franchissement & Franchissement Moise
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement == 10){
				cb_Franchissement.Checked = true;
			}
			else if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement == 100){
				cb_MoiseDiago.Checked = true;
			}
			else if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement == 1000){
				cb_Franchissement.Checked = true;
				cb_MoiseDiago.Checked = true;
			}
		}

		/// <summary>
		/// Rebinds the combo box to the height list of the current bay's clearance type, then
		/// restores the stored index; a bay without clearance leaves the combo box as it is.
		/// </summary>
		private void FocusSelectedIndexHauteurDegagement(){
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement > 0){
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement == 10){
					// Clearing the source first means the combo box is bound afresh each time.
					cbb_HauteurDegag.DataSource = null;
					cbb_HauteurDegag.DataSource = HauteurPoutre;
				}

				else if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement == 100){
					cbb_HauteurDegag.DataSource = null;
					cbb_HauteurDegag.DataSource = HauteurMoiseDiago;
				}

				else if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement == 1000){
					cbb_HauteurDegag.DataSource = null;
					cbb_HauteurDegag.DataSource = HauteurMoiseDiagoPoutre;
				}
				cbb_HauteurDegag.SelectedIndex = Ent_Auto.uneStructure.OrdreMaille[cpt].indexHauteurDegagement;
			}
		}
		#endregion

		#region Events
		#region RB
		/// <summary>
		/// Runs when this button is checked or unchecked, and only checking acts: the bay loses
		/// access, its picture is redrawn and the owner's access counter for its length drops by
		/// one.
		/// </summary>
		private void rb_SansAcces_CheckedChanged(object sender, EventArgs e){
			if(((RadioButton)sender).Checked == true){
				Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces = false;
				listeDesPictureBox[cpt].Image = SetImage(cpt);
				RemoveValueNUDEntAutoAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA);
			}
		}

		/// <summary>
		/// Reverse of rb_SansAcces_CheckedChanged: the bay gains access and the counter rises.
		/// </summary>
		private void rb_Acces_CheckedChanged(object sender, EventArgs e){
			if(((RadioButton)sender).Checked == true){
				Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces = true;
				listeDesPictureBox[cpt].Image = SetImage(cpt);
				AddValueNUDEntAutoAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA);
			}
		}

		/// <summary>
		/// Same pattern for diagonals: the bay loses its diagonal and the diagonal counter of its
		/// length drops.
		/// </summary>
		private void rb_SansDiago_CheckedChanged(object sender, EventArgs e){
			if(((RadioButton)sender).Checked == true){
				Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago = false;
				listeDesPictureBox[cpt].Image = SetImage(cpt);
				RemoveValueNUDEntAutoDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD);
			}
		}

		/// <summary>
		/// The bay gains a diagonal and the diagonal counter of its length rises.
		/// </summary>
		private void rb_Diago_CheckedChanged(object sender, EventArgs e){
			if(((RadioButton)sender).Checked == true){
				Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago = true;
				listeDesPictureBox[cpt].Image = SetImage(cpt);
				AddValueNUDEntAutoDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD);
			}
		}

		/// <summary>
		/// Handles every length button: the newly checked one moves the current bay to that length
		/// and counts it there, the unchecked one removes the bay's counts from the length it
		/// leaves, keeping the owner's totals balanced.
		/// </summary>
		private void rb_Maille_CheckedChanged(object sender, EventArgs e){
			//AddValueNUD
			if(((RadioButton)sender).Checked == true){
				// Radio button names map to length indexes 1 to 9 through DefineIndexMaille.
				int index = DefineIndexMaille(((RadioButton)sender).Name);

				// Short lengths lose access and only long ones allow a beam clearance, before the
				// bay's indexes are updated.
				DefineIsThereAcces(index);
				DefineIsThereDegagement(index);

				// Access and diagonal counter indexes follow the bay counter index by +10 and +20.
				Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM = index;
				Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA = index + 10;
				Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD = index + 20;

				// Only the current picture and its labels are resized; the other bays keep their
				// widths and positions.
				listeDesPictureBox[cpt].Size = new Size(SetWidthImage(index), 56);

				listeDesPictureBox[cpt].Image = SetImage(cpt);
				

				listeDesLabelsLongueur[cpt].Text = nomLabelLongueur.GetValue(index-1).ToString();
				listeDesLabelsLongueur[cpt].Size = new Size(listeDesPictureBox[cpt].Size.Width, 17);
				listeDesLabelsLongueur[cpt].Location = listeDesPictureBox[cpt].Location;

				listeDesLabelsNumero[cpt].Size = new Size(listeDesPictureBox[cpt].Size.Width, 17);
				listeDesLabelsNumero[cpt].Location = listeDesPictureBox[cpt].Location;

				// The bay's access and diagonal are counted only if still set after
				// DefineIsThereAcces.
				AddValueNUDEntAutoMaille(index);
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces){
					AddValueNUDEntAutoAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA);
				}
				
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago){
					AddValueNUDEntAutoDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD);
				}
			}
			//RemoveValueNUD
			else{
				// The unchecked button's name tells which length the bay leaves; its access and
				// diagonal are removed through the bay's stored indexes.
				int index = DefineIndexMaille(((RadioButton)sender).Name);
				RemoveValueNUDEntAutoMaille(index);
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces){
					RemoveValueNUDEntAutoAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA);
				}
				
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago){
					RemoveValueNUDEntAutoDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD);
				}
			}
		}
		#endregion

		#region CB
		/// <summary>
		/// Shared by both clearance checkboxes: a checked box makes the current bay a clearance's
		/// left half, picks the type and height list and forbids access; clearing both returns the
		/// bay, and a right half after it, to no clearance.
		/// </summary>
		private void cb_Franchissement_CheckedChanged(object sender, EventArgs e){
			CheckBox cb = (CheckBox)sender;
			//Un des deux est checked
			if(cb.Checked == true){
				// Validation stays off while a left half waits for its right half.
				BT_valider.Enabled = false;
				cbb_HauteurDegag.Enabled = true;
				Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = "Gauche";
				orientationDegagement = true;

				// The beam box alone gives type 10 and clears the moise/diagonal box; that nested
				// event lands in the branch below, which keeps type 10.
				if(cb.Name.Equals("cb_Franchissement")){
					cbb_HauteurDegag.DataSource = HauteurPoutre;
					Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = 10;
					cb_MoiseDiago.Checked = false;
				}
				else{
					// The moise/diagonal box gives 1000 when the beam box is already checked,
					// otherwise 100; so beam then moise/diagonal gives 1000, while moise/diagonal
					// then beam gives 10.
					if(cb_Franchissement.Checked == true){
						cbb_HauteurDegag.DataSource = HauteurMoiseDiagoPoutre;
						Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = 1000;
					}
					else{
						cbb_HauteurDegag.DataSource = HauteurMoiseDiago;
						Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = 100;
					}
				}
				rb_SansAcces.Enabled = true;
				// Handlers are attached here, so this runs rb_SansAcces_CheckedChanged and the
				// access counter drops if the bay had access.
				rb_SansAcces.Checked = true;
				rb_Acces.Enabled = false;
			}
			//Aucun Checked
			else{
				// With both boxes clear the bay returns to no clearance, height index -1, and
				// validation is allowed again.
				if(cb_Franchissement.Checked == false && cb_MoiseDiago.Checked == false){
					BT_valider.Enabled = true;
					cbb_HauteurDegag.Enabled = false;
					cbb_HauteurDegag.DataSource = null;
					Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = 0;
					Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = "Aucun";
					Ent_Auto.uneStructure.OrdreMaille[cpt].indexHauteurDegagement = -1;
					orientationDegagement = false;

					//Est-ce qu'il faut delete une orientationDegagement Droite ?
					if(cpt+1 < Ent_Auto.uneStructure.OrdreMaille.Count-1){
						if(Ent_Auto.uneStructure.OrdreMaille[cpt+1].orientationDegagement.Equals("Droite")){
							Ent_Auto.uneStructure.OrdreMaille[cpt+1].typeDegagement = 0;
							Ent_Auto.uneStructure.OrdreMaille[cpt+1].orientationDegagement = "Aucun";
							Ent_Auto.uneStructure.OrdreMaille[cpt+1].indexHauteurDegagement = -1;
						}
					}

					// Access is offered again except for lengths .3, .5, .7, 1 and 1.8.
					if(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 1 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 2 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 3 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 4 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 6){
						rb_Acces.Enabled = true;
					}
				}
				//Non activable les deux en meme temps
				else{
					// One box remains checked: the bay stays a left half with the type of that
					// box.
					BT_valider.Enabled = false;
					cbb_HauteurDegag.Enabled = true;
					Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = "Gauche";
					orientationDegagement = true;

					if(cb_Franchissement.Checked == true){ 
						cbb_HauteurDegag.DataSource = HauteurPoutre;
						Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = 10;
					}
					else if(cb_MoiseDiago.Checked == true){
						cbb_HauteurDegag.DataSource = HauteurMoiseDiago;
						Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = 100;
					}
					
					rb_SansAcces.Enabled = true;
					rb_SansAcces.Checked = true;
					rb_Acces.Enabled = false;
				} 
			}

			listeDesPictureBox[cpt].Image = SetImage(cpt);
		}

		/// <summary>
		/// Stores the chosen height index on the current bay; it runs only while handlers are
		/// attached, so selections made during navigation are not stored here.
		/// </summary>
		private void cbb_HauteurDegag_SelectedIndexChanged(object sender, EventArgs e){
			Ent_Auto.uneStructure.OrdreMaille[cpt].indexHauteurDegagement = ((ComboBox)sender).SelectedIndex;
		}
		#endregion

		#region Rest
		/// <summary>
		/// Lengths 1 to 6 (.3 to 1.8) cannot have access: the bay's flag is cleared and "no access"
		/// checked with handlers detached, so the access counter is untouched; longer lengths
		/// re-enable access.
		/// </summary>
		private void DefineIsThereAcces(int index){
			if(index == 1 || index == 2 || index == 3 || index == 4 || index == 5 || index == 6){
				DisableRBCheckedChanged();
				Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces = false;
				rb_SansAcces.Checked = true;
				rb_Acces.Enabled = false;
				EnableRBCheckedChanged();
			}
			else{
				rb_Acces.Enabled = true;
			}
		}

		/// <summary>
		/// The beam clearance is offered only from length index 7 (2) upwards.
		/// </summary>
		private void DefineIsThereDegagement(int index){
			if(index < 7){
				cb_Franchissement.Enabled = false;
			}
			else{
				cb_Franchissement.Enabled = true;
			}
		}

		/// <summary>
		/// Maps a length radio button's name to its index 1–9; an unknown name gives 0.
		/// </summary>
		private int DefineIndexMaille(string rBName){
			int index = 0;
			switch(rBName){
				case "rb_035":
					index = 1;
					break;
				case "rb_050":
					index = 2;
					break;
				case "rb_070":
					index = 3;
					break;
				case "rb_100":
					index = 4;
					break;
				case "rb_150":
					index = 5;
					break;
				case "rb_180":
					index = 6;
					break;
				case "rb_200":
					index = 7;
					break;
				case "rb_250":
					index = 8;
					break;
				case "rb_300":
					index = 9;
					break;
			}
			return index;
		}

		/// <summary>
		/// Gives the x position right after the pictures now in the maille panel: three 36 px
		/// pictures give 105.
		/// </summary>
		private int DefineWidthOfAllPictureBox(){
			// -1 Because 1 pixel of each picture box will be shared with the next one
			int Width = 0;
			foreach(PictureBox pic in pan_Maille.Controls){
				Width = Width + (pic.Size.Width-1);
			}
			return Width;
		}

		/// <summary>
		/// Encodes the checkboxes: both 1000, beam alone 10, moise/diagonal alone 100, none 0.
		/// </summary>
		private int TypeDegagement(){
			int typeDegagement = 0;
			if(cb_Franchissement.Checked == true && cb_MoiseDiago.Checked == true){
				typeDegagement = 1000;
			}
			else if(cb_Franchissement.Checked == true){
				typeDegagement = 10;
			}
			else if(cb_MoiseDiago.Checked == true){
				typeDegagement = 100;
			}
			return typeDegagement;
		}

		/// <summary>
		/// Reads typeDegagement from the bay at cpt, so it works only once that bay exists and its
		/// type is set.
		/// </summary>
		private int IndexHauteurDegagement(){
			int indexHauteurDegagement = 0;
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement > 0){
				indexHauteurDegagement = cbb_HauteurDegag.SelectedIndex;
			}
			return indexHauteurDegagement;
		}


		/// <summary>
		/// Enables the clearance checkboxes for the current bay. If any bay has a clearance, a
		/// right half locks them, a left half keeps them editable, and a plain bay gets them only
		/// when it is not bay 0, its previous bay has no orientation and the bay two ahead, when
		/// before the last bay, has none. With no clearance anywhere, every bay but bay 0 gets
		/// them.
		/// </summary>
		private void DefineIfIsPossibleToPutDegagement(){
			bool EstUnDegagement = false;

			// Scans the whole list, including bays beyond cpt.
			for(int i = 0;i < Ent_Auto.uneStructure.OrdreMaille.Count;i++){
				if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement > 0){
					EstUnDegagement = true;
				}
			}
			
			if(EstUnDegagement == true){
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement > 0){
					if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Droite")){
						cb_Franchissement.Enabled = false;
						cb_MoiseDiago.Enabled = false;
					}
					else if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Gauche")){
						cb_Franchissement.Enabled = true;
						cb_MoiseDiago.Enabled = true;
					}
				}
				else{
					if(cpt != 0){
						if(Ent_Auto.uneStructure.OrdreMaille[cpt-1].orientationDegagement.Equals("Aucun")){
							if(cpt+2 < Ent_Auto.uneStructure.OrdreMaille.Count-1){
								if(Ent_Auto.uneStructure.OrdreMaille[cpt+2].orientationDegagement.Equals("Aucun")){
									cb_Franchissement.Enabled = true;
									cb_MoiseDiago.Enabled = true;
								}
								else{
									cb_Franchissement.Enabled = false;
									cb_MoiseDiago.Enabled = false;
								}
							}
							else{
								cb_Franchissement.Enabled = true;
								cb_MoiseDiago.Enabled = true;
							}
						}
						else{
							cb_Franchissement.Enabled = false;
							cb_MoiseDiago.Enabled = false;
						}
					}
					else{
						cb_Franchissement.Enabled = false;
						cb_MoiseDiago.Enabled = false;
					}
				}
			}
			else{
				if(cpt != 0){
					cb_Franchissement.Enabled = true;
					cb_MoiseDiago.Enabled = true;
				}
				else{
					cb_Franchissement.Enabled = false;
					cb_MoiseDiago.Enabled = false;
				}
			}
		}

		/// <summary>
		/// Sets the length buttons by clearance role: a right half is forced to its left half's
		/// length, a left half may only be 2, 2.5 or 3, and a plain bay gets all length buttons
		/// enabled.
		/// </summary>
		private void FormStateDegagement(){
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Droite")){
				// Relies on each length button's TabIndex equalling its length index 1–9.
				FocusRBMaille(Ent_Auto.uneStructure.OrdreMaille[cpt-1].indexNUDM);
				foreach(RadioButton radioButton in gb_Longueur.Controls){
					if(radioButton.TabIndex == Ent_Auto.uneStructure.OrdreMaille[cpt - 1].indexNUDM){
						radioButton.Enabled = true;
					}
					else{
						radioButton.Enabled = false;
					}
				}

				//quand c'est un degagement droit forcément c'est pas validable
				BT_valider.Enabled = false;
				cbb_HauteurDegag.Enabled = false;
			}
			//c'est un degagement mais pas droit
			else if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Gauche")){
				foreach(RadioButton radioButton in gb_Longueur.Controls){
					if(radioButton.TabIndex == 7 || radioButton.TabIndex == 8 || radioButton.TabIndex == 9){
						radioButton.Enabled = true;
					}
					else{
						radioButton.Enabled = false;
					}
				}
				
				// A left half blocks validation and lets the height be chosen; a right half shows
				// its height without allowing a choice.
				BT_valider.Enabled = false;
				cbb_HauteurDegag.Enabled = true;
			}
			//ni degagement droit ni degagement gauche
			else{
				foreach(RadioButton radioButton in gb_Longueur.Controls){
					radioButton.Enabled = true;
				}
				
				BT_valider.Enabled = true;
				cbb_HauteurDegag.Enabled = false;
			}
		}
		#endregion
		#region AddValueNUD
		/// <summary>
		/// Adds one bay of the given length to the owner and enables its diagonal counter; lengths
		/// 1.5, 2, 2.5 and 3 also enable their access counter.
		/// </summary>
		private void AddValueNUDEntAutoMaille(int index){
			switch(index){
				case 1:
					Ent_Auto.num_M035.Value = Ent_Auto.num_M035.Value + 1;
					Ent_Auto.num_Dia035.Enabled = true;
					break;
				case 2:
					Ent_Auto.num_M050.Value = Ent_Auto.num_M050.Value + 1;
					Ent_Auto.num_Dia050.Enabled = true;
					break;
				case 3:
					Ent_Auto.num_M070.Value = Ent_Auto.num_M070.Value + 1;
					Ent_Auto.num_Dia070.Enabled = true;
					break;
				
				case 4:
					Ent_Auto.num_M100.Value = Ent_Auto.num_M100.Value + 1;
					Ent_Auto.num_Dia100.Enabled = true;
					break;
				
				case 5:
					Ent_Auto.num_M150.Value = Ent_Auto.num_M150.Value + 1;
					Ent_Auto.num_Ac150.Enabled = true;
					Ent_Auto.num_Dia150.Enabled = true;
					break;

				case 6:
					Ent_Auto.num_M180.Value = Ent_Auto.num_M180.Value + 1;
					Ent_Auto.num_Dia180.Enabled = true;
					break;

				case 7:
					Ent_Auto.num_M200.Value = Ent_Auto.num_M200.Value + 1;
					Ent_Auto.num_Ac200.Enabled = true;
					Ent_Auto.num_Dia200.Enabled = true;
					break;

				case 8:
					Ent_Auto.num_M250.Value = Ent_Auto.num_M250.Value + 1;
					Ent_Auto.num_Ac250.Enabled = true;
					Ent_Auto.num_Dia250.Enabled = true;
					break;
				
				case 9:
					Ent_Auto.num_M300.Value = Ent_Auto.num_M300.Value + 1;
					Ent_Auto.num_Ac300.Enabled = true;
					Ent_Auto.num_Dia300.Enabled = true;
					break;
				}
		}

		/// <summary>
		/// Index 11–19 selects the access counter of lengths .3 to 3; any other index does nothing.
		/// </summary>
		private void AddValueNUDEntAutoAcces(int index){
			switch(index){
				case 11:
					Ent_Auto.num_Ac035.Value = Ent_Auto.num_Ac035.Value + 1;
					break;
				case 12:
					Ent_Auto.num_Ac050.Value = Ent_Auto.num_Ac050.Value + 1;
					break;
				case 13:
					Ent_Auto.num_Ac070.Value = Ent_Auto.num_Ac070.Value + 1;
					break;
				
				case 14:
					Ent_Auto.num_Ac100.Value = Ent_Auto.num_Ac100.Value + 1;
					break;
				
				case 15:
					Ent_Auto.num_Ac150.Value = Ent_Auto.num_Ac150.Value + 1;
					break;

				case 16:
					Ent_Auto.num_Ac180.Value = Ent_Auto.num_Ac180.Value + 1;
					break;

				case 17:
					Ent_Auto.num_Ac200.Value = Ent_Auto.num_Ac200.Value + 1;
					break;

				case 18:
					Ent_Auto.num_Ac250.Value = Ent_Auto.num_Ac250.Value + 1;
					break;
				
				case 19:
					Ent_Auto.num_Ac300.Value = Ent_Auto.num_Ac300.Value + 1;
					break;
				}
		}

		/// <summary>
		/// Index 21–29 selects the diagonal counter of lengths .3 to 3; any other index does
		/// nothing.
		/// </summary>
		private void AddValueNUDEntAutoDiago(int index){
			switch(index){
				case 21:
					Ent_Auto.num_Dia035.Value = Ent_Auto.num_Dia035.Value + 1;
					break;
				case 22:
					Ent_Auto.num_Dia050.Value = Ent_Auto.num_Dia050.Value + 1;
					break;
				case 23:
					Ent_Auto.num_Dia070.Value = Ent_Auto.num_Dia070.Value + 1;
					break;
				
				case 24:
					Ent_Auto.num_Dia100.Value = Ent_Auto.num_Dia100.Value + 1;
					break;
				
				case 25:
					Ent_Auto.num_Dia150.Value = Ent_Auto.num_Dia150.Value + 1;
					break;

				case 26:
					Ent_Auto.num_Dia180.Value = Ent_Auto.num_Dia180.Value + 1;
					break;

				case 27:
					Ent_Auto.num_Dia200.Value = Ent_Auto.num_Dia200.Value + 1;
					break;

				case 28:
					Ent_Auto.num_Dia250.Value = Ent_Auto.num_Dia250.Value + 1;
					break;
				
				case 29:
					Ent_Auto.num_Dia300.Value = Ent_Auto.num_Dia300.Value + 1;
					break;
				}
		}
		#endregion
		#region RemoveValueNUD
		/// <summary>
		/// Removes one bay; when a length's count reaches 0 its diagonal counter, and for 1.5, 2,
		/// 2.5 and 3 its access counter, is disabled again.
		/// </summary>
		private void RemoveValueNUDEntAutoMaille(int index){
			switch(index){
				case 1:
					Ent_Auto.num_M035.Value = Ent_Auto.num_M035.Value - 1;
					if(Ent_Auto.num_M035.Value == 0){
						Ent_Auto.num_Dia035.Enabled = false;
					}
					break;
				case 2:
					Ent_Auto.num_M050.Value = Ent_Auto.num_M050.Value - 1;
					if(Ent_Auto.num_M050.Value == 0){
						Ent_Auto.num_Dia050.Enabled = false;
					}
					break;
				case 3:
					Ent_Auto.num_M070.Value = Ent_Auto.num_M070.Value - 1;
					if(Ent_Auto.num_M070.Value == 0){
						Ent_Auto.num_Dia070.Enabled = false;
					}
					break;
				
				case 4:
					Ent_Auto.num_M100.Value = Ent_Auto.num_M100.Value - 1;
					if(Ent_Auto.num_M100.Value == 0){
						Ent_Auto.num_Dia100.Enabled = false;
					}
					break;
				
				case 5:
					Ent_Auto.num_M150.Value = Ent_Auto.num_M150.Value - 1;
					if(Ent_Auto.num_M150.Value == 0){
						Ent_Auto.num_Ac150.Enabled = false;
						Ent_Auto.num_Dia150.Enabled = false;
					}
					break;

				case 6:
					Ent_Auto.num_M180.Value = Ent_Auto.num_M180.Value - 1;
					if(Ent_Auto.num_M180.Value == 0){
						Ent_Auto.num_Dia180.Enabled = false;
					}
					break;

				case 7:
					Ent_Auto.num_M200.Value = Ent_Auto.num_M200.Value - 1;
					if(Ent_Auto.num_M200.Value == 0){
						Ent_Auto.num_Ac200.Enabled = false;
						Ent_Auto.num_Dia200.Enabled = false;
					}
					break;

				case 8:
					Ent_Auto.num_M250.Value = Ent_Auto.num_M250.Value - 1;
					if(Ent_Auto.num_M250.Value == 0){
						Ent_Auto.num_Ac250.Enabled = false;
						Ent_Auto.num_Dia250.Enabled = false;
					}
					break;
				
				case 9:
					Ent_Auto.num_M300.Value = Ent_Auto.num_M300.Value - 1;
					if(Ent_Auto.num_M300.Value == 0){
						Ent_Auto.num_Ac300.Enabled = false;
						Ent_Auto.num_Dia300.Enabled = false;
					}
					break;
				}
		}

		/// <summary>
		/// Reverse of AddValueNUDEntAutoAcces, one count per call.
		/// </summary>
		private void RemoveValueNUDEntAutoAcces(int index){
			switch(index){
				case 11:
					Ent_Auto.num_Ac035.Value = Ent_Auto.num_Ac035.Value - 1;
					break;
				case 12:
					Ent_Auto.num_Ac050.Value = Ent_Auto.num_Ac050.Value - 1;
					break;
				case 13:
					Ent_Auto.num_Ac070.Value = Ent_Auto.num_Ac070.Value - 1;
					break;
				
				case 14:
					Ent_Auto.num_Ac100.Value = Ent_Auto.num_Ac100.Value - 1;
					break;
				
				case 15:
					Ent_Auto.num_Ac150.Value = Ent_Auto.num_Ac150.Value - 1;
					break;

				case 16:
					Ent_Auto.num_Ac180.Value = Ent_Auto.num_Ac180.Value - 1;
					break;

				case 17:
					Ent_Auto.num_Ac200.Value = Ent_Auto.num_Ac200.Value - 1;
					break;

				case 18:
					Ent_Auto.num_Ac250.Value = Ent_Auto.num_Ac250.Value - 1;
					break;
				
				case 19:
					Ent_Auto.num_Ac300.Value = Ent_Auto.num_Ac300.Value - 1;
					break;
				}
		}

		/// <summary>
		/// Reverse of AddValueNUDEntAutoDiago, one count per call.
		/// </summary>
		private void RemoveValueNUDEntAutoDiago(int index){
			switch(index){
				case 21:
					Ent_Auto.num_Dia035.Value = Ent_Auto.num_Dia035.Value - 1;
					break;
				case 22:
					Ent_Auto.num_Dia050.Value = Ent_Auto.num_Dia050.Value - 1;
					break;
				case 23:
					Ent_Auto.num_Dia070.Value = Ent_Auto.num_Dia070.Value - 1;
					break;
				
				case 24:
					Ent_Auto.num_Dia100.Value = Ent_Auto.num_Dia100.Value - 1;
					break;
				
				case 25:
					Ent_Auto.num_Dia150.Value = Ent_Auto.num_Dia150.Value - 1;
					break;

				case 26:
					Ent_Auto.num_Dia180.Value = Ent_Auto.num_Dia180.Value - 1;
					break;

				case 27:
					Ent_Auto.num_Dia200.Value = Ent_Auto.num_Dia200.Value - 1;
					break;

				case 28:
					Ent_Auto.num_Dia250.Value = Ent_Auto.num_Dia250.Value - 1;
					break;
				
				case 29:
					Ent_Auto.num_Dia300.Value = Ent_Auto.num_Dia300.Value - 1;
					break;
				}
		}
		#endregion
		#region Button 
		/// <summary>
		/// Moves to the next bay: past the end of the list it appends a bay built from the current
		/// choices, otherwise it revisits the stored bay; it then redraws, aligns the controls and
		/// adds the bay's counts to the owner, whether new or removed earlier by Previous.
		/// </summary>
		private void BT_MailleSuivante_Click(object sender, EventArgs e){
			string RBCheckedName = string.Empty;
			cpt++;
			// Changes below stay silent until EnableRBCheckedChanged at the end; the owner's
			// counters are updated explicitly.
			DisableRBCheckedChanged();

			// The checked length button gives a new bay's length.
			foreach(RadioButton rbChecked in gb_Longueur.Controls){
				if(rbChecked.Checked){
					RBCheckedName = rbChecked.Name;
				}
			}
			int indexMaille = DefineIndexMaille(RBCheckedName);


			//NB Surtout pas oublier de decocher Acces apres avoir cree la maille
			//Cpt = Dernier element de list -> nouveau element ajouter
			if(cpt == listeDesPictureBox.Count){
				if(cpt != 0){
					// A bay after a right half starts with no clearance: the boxes are cleared and
					// locked.
					if(Ent_Auto.uneStructure.OrdreMaille[cpt-1].orientationDegagement.Equals("Droite")){
						cb_Franchissement.Enabled = false;
						cb_MoiseDiago.Enabled = false;
						cb_Franchissement.Checked = false;
						cb_MoiseDiago.Checked = false;
					}
				}
				//Degagement
				if(cb_Franchissement.Checked == true || cb_MoiseDiago.Checked == true){
					//Degagement Gauche
					if(orientationDegagement == false){
						// The orientation flag alternates: with it off the new bay opens a
						// clearance as Gauche, with it on the new bay closes it as Droite.
						degagementOrientation = "Gauche";
						orientationDegagement = true;
					}
					//Degagement Droite
					else{
						degagementOrientation = "Droite";
						orientationDegagement = false;
						// Set before RemplirOrdreMaille so the right half takes its left half's
						// height index from the combo box.
						cbb_HauteurDegag.SelectedIndex = Ent_Auto.uneStructure.OrdreMaille[cpt-1].indexHauteurDegagement;
					}

					// Clearance halves have no access; set silently, so the new bay is created
					// without access.
					rb_SansAcces.Checked = true;
					rb_Acces.Enabled = false;
				}
				//Pas degagement
				else{
					degagementOrientation = "Aucun";
					// Without a clearance, access is offered for lengths 1.5, 2, 2.5 and 3.
					if(!RBCheckedName.Equals("rb_035") && !RBCheckedName.Equals("rb_050") && !RBCheckedName.Equals("rb_070") && !RBCheckedName.Equals("rb_100") && !RBCheckedName.Equals("rb_180")){
						rb_Acces.Enabled = true;
					}
				}
				// cpt equals the list count here, as RemplirOrdreMaille requires.
				RemplirOrdreMaille(indexMaille,indexMaille+10,rb_Acces.Checked,indexMaille+20,rb_Diago.Checked,TypeDegagement(), degagementOrientation);

				// The new picture starts after the pictures now in the panel;
				// AffichageSeparateurImage places it again below.
				listeDesPictureBox.Add(SetPictureBox(SetImage(cpt),SetWidthImage(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM),56, DefineWidthOfAllPictureBox()));
				listeDesLabelsLongueur.Add(SetLabelLongueur(cpt));
				listeDesLabelsNumero.Add(SetLabelNumero(cpt));
			}
			//Cpt = index d'un element existant dans list
			else{
				// A stored clearance bay gets back its height index and orientation: stored
				// "Gauche" stays Gauche and any other orientation becomes Droite.
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement > 0){
					cbb_HauteurDegag.SelectedIndex = Ent_Auto.uneStructure.OrdreMaille[cpt].indexHauteurDegagement;

					if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Gauche")){
						orientationDegagement = false;
					}
					else{
						orientationDegagement = true;
					}
					
					//Degagement Gauche
					if(orientationDegagement == false){
						degagementOrientation = "Gauche";
						orientationDegagement = true;
						Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = degagementOrientation;
					}
					//Degagement Droite
					else{
						degagementOrientation = "Droite";
						orientationDegagement = false;
						Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = degagementOrientation;
					}

					rb_SansAcces.Checked = true;
					rb_Acces.Enabled = false;
				}
				//BackToNormalState
				else{
					// A plain stored bay takes its orientation from the previous bay: after a left
					// half it becomes Droite, after a right half Aucun, and after a plain bay it
					// keeps the value last held by degagementOrientation.
					if(cpt != 0){
						if(Ent_Auto.uneStructure.OrdreMaille[cpt-1].orientationDegagement.Equals("Droite")){
							degagementOrientation = "Aucun";
						}
						else if(Ent_Auto.uneStructure.OrdreMaille[cpt-1].orientationDegagement.Equals("Gauche")){
							degagementOrientation = "Droite";
						}
					}
					Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = degagementOrientation;
					
					if(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 1 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 2 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 3 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 4 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 6){
						rb_Acces.Enabled = true;
					}
				}

				//Border Case
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Droite")){
					// A right half copies its left half's type and height index.
					Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement = Ent_Auto.uneStructure.OrdreMaille[cpt-1].typeDegagement;
					Ent_Auto.uneStructure.OrdreMaille[cpt].indexHauteurDegagement = Ent_Auto.uneStructure.OrdreMaille[cpt - 1].indexHauteurDegagement;
				}

				// A bay after a right half has no orientation.
				if(cpt != 0){
					if(Ent_Auto.uneStructure.OrdreMaille[cpt-1].orientationDegagement.Equals("Droite")){
						Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement = "Aucun";
					}
				}

				// Plain bays clear both boxes silently and may regain access for lengths 1.5, 2,
				// 2.5 and 3.
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Aucun")){
					cb_MoiseDiago.Checked = false;
					cb_Franchissement.Checked = false;
					if(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 1 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 2 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 3 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 4 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 6){
						rb_Acces.Enabled = true;
					}
				}
				listeDesPictureBox[cpt].Image = SetImage(cpt);
			}

			// Locks or frees lengths, validation and height choice for the bay's role before the
			// controls are aligned with it.
			FormStateDegagement();

			// Handlers are still detached, so these only show the bay's state.
			FocusRBMaille(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM);
			FocusRBAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces);
			FocusRBDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago);
			FocusRBFranchissement(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement);
			FocusSelectedIndexHauteurDegagement();

			// Provisional position; AffichageSeparateurImage then lays out bays 0 to cpt.
			listeDesPictureBox[cpt].Location = new Point(DefineWidthOfAllPictureBox(), 0);
			listeDesLabelsLongueur[cpt].Location = new Point(DefineWidthOfAllPictureBox(), 0);
			listeDesLabelsNumero[cpt].Location = new Point(DefineWidthOfAllPictureBox(), 0);

			AffichageSeparateurImage();
			// cpt is at least 1 here, so the previous bay's number loses its red mark.
			listeDesLabelsNumero[cpt - 1].ForeColor = Color.Black;

			// Counting happens here for both branches, keeping the owner's counters equal to bays
			// 0 to cpt.
			AddValueNUDEntAutoMaille(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM);
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces){
				AddValueNUDEntAutoAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA);
			}
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago){
				AddValueNUDEntAutoDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD);
			}

			if(cpt > 0){
				BT_MaillePrecedente.Enabled = true;
			}
			EnableRBCheckedChanged();
			lbl_NbMaille.Text = (cpt+1).ToString();
			// Runs after cpt and the list are final, since it inspects neighbouring bays.
			DefineIfIsPossibleToPutDegagement();
		}

		/// <summary>
		/// Steps back one bay: the current bay's counts leave the owner first, while cpt still
		/// points at it; the bay itself stays in the list for a later Next.
		/// </summary>
		private void BT_MaillePrecedente_Click(object sender, EventArgs e){
			RemoveValueNUDEntAutoMaille(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM);
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces){
				RemoveValueNUDEntAutoAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDA);
			}
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago){
				RemoveValueNUDEntAutoDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDD);
			}
			cpt--;

			DisableRBCheckedChanged();
			FormStateDegagement();

			// A clearance half keeps "no access" and sets the orientation flag: true on a left
			// half, false on a right half.
			if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Gauche")){
				orientationDegagement = true;
				rb_SansAcces.Checked = true;
				rb_SansAcces.Enabled = true;
				rb_Acces.Enabled = false;
			}
			else if(Ent_Auto.uneStructure.OrdreMaille[cpt].orientationDegagement.Equals("Droite")){
				orientationDegagement = false;
				rb_SansAcces.Checked = true;
				rb_SansAcces.Enabled = true;
				rb_Acces.Enabled = false;
			}
			else{
				// A plain bay clears both boxes silently and may regain access for 1.5, 2, 2.5 and
				// 3.
				cb_Franchissement.Checked = false;
				cb_MoiseDiago.Checked = false;
				if(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 1 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 2 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 3 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 4 && Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM != 6){
					rb_Acces.Enabled = true;
				}
			}

			FocusRBMaille(Ent_Auto.uneStructure.OrdreMaille[cpt].indexNUDM);
			FocusRBAcces(Ent_Auto.uneStructure.OrdreMaille[cpt].isAcces);
			FocusRBDiago(Ent_Auto.uneStructure.OrdreMaille[cpt].isDiago);
			FocusRBFranchissement(Ent_Auto.uneStructure.OrdreMaille[cpt].typeDegagement);
			FocusSelectedIndexHauteurDegagement();

			// Bays after cpt disappear from view but stay in OrdreMaille.
			AffichageSeparateurImage();
			// The new current bay is marked red.
			listeDesLabelsNumero[cpt].ForeColor = Color.Red;

			if(cpt == 0){
				BT_MaillePrecedente.Enabled = false;
			}
			EnableRBCheckedChanged();
			lbl_NbMaille.Text = (cpt+1).ToString();
			DefineIfIsPossibleToPutDegagement();
		}

		/// <summary>
		/// Writes bays 0 to cpt into the structure's parallel arrays, drops later bays, updates the
		/// owner's clearance controls and counter limits, reattaches its handlers and closes.
		/// </summary>
		private void BT_valider_Click(object sender, EventArgs e){
			// One slot per bay plus a trailing slot: cpt 4 (5 bays) gives arrays of 6 entries, and
			// OrdreMailles[5] becomes -1.
			int lengthTableau = cpt + 2;
			int compteHauteur = 0;

			Ent_Auto.uneStructure.isOrdreMaille = true;
			Ent_Auto.uneStructure.OrdreMailles = new int[lengthTableau];
			Ent_Auto.uneStructure.OrdreDegag = new int[lengthTableau];
			Ent_Auto.uneStructure.OrdreDiago = new bool[lengthTableau];
			Ent_Auto.uneStructure.OrdreAcces = new bool[lengthTableau];
			Ent_Auto.uneStructure.degagementMaille = new bool[lengthTableau];
			Ent_Auto.uneStructure.hauteurDegagement = new float[lengthTableau];
			Ent_Auto.uneStructure.NUPValueD = new int[9];

			#region Recolter les données et les stocker dans les tableaux
			for(int i = 0;i < cpt+1;i++){
				Ent_Auto.uneStructure.OrdreMailles[i] = Ent_Auto.uneStructure.OrdreMaille[i].indexNUDM;
				Ent_Auto.uneStructure.OrdreAcces[i] = Ent_Auto.uneStructure.OrdreMaille[i].isAcces;
				Ent_Auto.uneStructure.OrdreDiago[i] = Ent_Auto.uneStructure.OrdreMaille[i].isDiago;

				// Both clearance halves are flagged and counted per length in NUPValueD;
				// OrdreDegag holds their length index and 0 for other bays.
				if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement > 0){
					Ent_Auto.uneStructure.NUPValueD[Ent_Auto.uneStructure.OrdreMaille[i].indexNUDM-1]++;
	
					Ent_Auto.uneStructure.degagementMaille[i] = true;
					Ent_Auto.uneStructure.OrdreDegag[i] = Ent_Auto.uneStructure.OrdreMailles[i];
					
					if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 10 || Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 1000){

						if(Ent_Auto.uneStructure.OrdreMaille[i].orientationDegagement.Equals("Gauche")){

							//Partie algorithme -> Hauteur sur degagement
							if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 10){
								// A left half writes the chosen height, in thousandths, into the
								// previous slot (0.5 above the chosen one for a beam alone, as
								// ENT_Degagement stores it). Index i is always at least 1 here because bay 0
								// cannot start a clearance. Its own slot gets the type code that
								// ChargerOrdreMailleDegagement reads back.
								Ent_Auto.uneStructure.hauteurDegagement[i-1] = (HauteurPoutre[Ent_Auto.uneStructure.OrdreMaille[i].indexHauteurDegagement] + 0.5f) * 1000;
							}
							else if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 1000){
								Ent_Auto.uneStructure.hauteurDegagement[i-1] = HauteurMoiseDiagoPoutre[Ent_Auto.uneStructure.OrdreMaille[i].indexHauteurDegagement] * 1000;
							}
							
							//Configuration standard
							if(Ent_Auto.uneStructure.OrdreMaille[i].indexNUDM == 7){
								if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 10){
									Ent_Auto.uneStructure.hauteurDegagement[i] = 2f;
								}
								else{
									Ent_Auto.uneStructure.hauteurDegagement[i] = 20f;
								}
								// These beam counters on the structure grow by one per left half
								// and are not reset here.
								Ent_Auto.uneStructure.NbPoutre400++;
							}
							else if(Ent_Auto.uneStructure.OrdreMaille[i].indexNUDM == 8){
								if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 10){
									Ent_Auto.uneStructure.hauteurDegagement[i] = 3f;
								}
								else{
									Ent_Auto.uneStructure.hauteurDegagement[i] = 30f;
								}
								Ent_Auto.uneStructure.NbPoutre500++;
							}
							else if(Ent_Auto.uneStructure.OrdreMaille[i].indexNUDM == 9){
								if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 10){
									Ent_Auto.uneStructure.hauteurDegagement[i] = 4f;
								}
								else{
									Ent_Auto.uneStructure.hauteurDegagement[i] = 40f;
								}
								Ent_Auto.uneStructure.NbPoutre600++;
							}
							// compteHauteur counts left halves, one per clearance.
							compteHauteur++;

						}
						else{
							// A right half repeats its left half's type code.
							Ent_Auto.uneStructure.hauteurDegagement[i] = Ent_Auto.uneStructure.hauteurDegagement[i-1];
						}
					}
					else if(Ent_Auto.uneStructure.OrdreMaille[i].typeDegagement == 100){
						if(Ent_Auto.uneStructure.OrdreMaille[i].orientationDegagement.Equals("Gauche")){
						
							Ent_Auto.uneStructure.hauteurDegagement[i-1] = HauteurMoiseDiago[Ent_Auto.uneStructure.OrdreMaille[i].indexHauteurDegagement] * 1000;
							Ent_Auto.uneStructure.hauteurDegagement[i] = 0;
							compteHauteur++;
						}
						else{
							Ent_Auto.uneStructure.hauteurDegagement[i] = Ent_Auto.uneStructure.hauteurDegagement[i-1];
						}
					}
				}
				
			}
			#endregion

			//Supprimer la maille qui n'existe pas
			for(int i = Ent_Auto.uneStructure.OrdreMaille.Count - 1; i >= 0 ; i--){
				// Bays past cpt, kept only for Next, are discarded on validation.
				if(i > cpt){
					Ent_Auto.uneStructure.OrdreMaille.RemoveAt(i);
				}
			}

			// The trailing -1 marks the end; ChargerOrdreMailleDegagement reads OrdreMailles up to
			// Length - 1.
			Ent_Auto.uneStructure.OrdreMailles[Ent_Auto.uneStructure.OrdreMailles.Length - 1] = -1;
			
			Ent_Auto.lb_NbDegagement.Text = compteHauteur.ToString();
			Ent_Auto.uneStructure.NbDegagements = compteHauteur;

			if(compteHauteur > 0){
				Ent_Auto.bt_SupprDegagem.Enabled = true;
				Ent_Auto.bt_VoirDegagem.Enabled = true;
				Ent_Auto.uneStructure.isDegagement = true;
			}
			else{
				Ent_Auto.bt_SupprDegagem.Enabled = false;
				Ent_Auto.bt_VoirDegagem.Enabled = false;
				Ent_Auto.uneStructure.isDegagement = false;
				
				// Without a clearance, the owner's clearance button is enabled once the sequence
				// has at least 4 bays.
				if(Ent_Auto.uneStructure.OrdreMaille.Count >= 4){
					Ent_Auto.BT_Degagement.Enabled = true;
				}
			}
			Ent_Auto.bt_Valider.Enabled = true;

			Ent_Auto.Maj_L_H_S();
			// Count and last index reflect the truncated list.
			Ent_Auto.nbMailles = Ent_Auto.uneStructure.OrdreMaille.Count;
			Ent_Auto.uneStructure.cptTempM = Ent_Auto.uneStructure.OrdreMaille.Count - 1;
			//Actualiser le nouveau Maximum

			SetRealMaximumNUDAccesDiagoValue();

			// Maxima are reset first, then the owner's handlers come back once; FormClosing skips
			// its own reattachment because fermetureParValidation is set.
			EnableNUDEntAuto();
			EnableNUDAccEntAuto();
			EnableNUDDiaEntAuto();
			
			fermetureParValidation = true;
			//called to desactivate param because of degagem
			if(Ent_Auto.uneStructure.isDegagement){
				Ent_Auto.BloquerNUP();
			}
			Close();
		}
		#endregion

		/// <summary>
		/// Validation marks the stored list as current so the next Load resumes it; otherwise the
		/// owner's counters go back to the load snapshot, their limits are restored and their
		/// handlers reattached.
		/// </summary>
		private void MailleMaille_FormClosing(object sender, FormClosingEventArgs e){
			if(fermetureParValidation == true){
				Ent_Auto.uneStructure.isModifiedOrdreMaille = false;
			}
			else{
				// Counters are restored while the owner's handlers are still detached.
				ChargerStructureInitialeDefaut();
				SetRealMaximumNUDAccesDiagoValue();
				EnableNUDEntAuto();
				EnableNUDAccEntAuto();
				EnableNUDDiaEntAuto();
			}
		}
		#endregion

		#region Designer
		protected override void Dispose(bool disposing){
			if(disposing && components != null){
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout: rb_250, rb_SansAcces and rb_Diago start checked, matching the first
		/// default bay's length 2.5, no access and diagonal, and every handler is attached here
		/// before Load detaches them.
		/// </summary>
		private void InitializeComponent(){
			ComponentResourceManager resources = new ComponentResourceManager(typeof(ENT_MailleMaille));
			gb_Longueur = new GroupBox();
			rb_300 = new RadioButton();
			rb_250 = new RadioButton();
			rb_200 = new RadioButton();
			rb_180 = new RadioButton();
			rb_150 = new RadioButton();
			rb_100 = new RadioButton();
			rb_070 = new RadioButton();
			rb_050 = new RadioButton();
			rb_035 = new RadioButton();
			groupBox2 = new GroupBox();
			rb_Acces = new RadioButton();
			rb_SansAcces = new RadioButton();
			groupBox3 = new GroupBox();
			rb_Diago = new RadioButton();
			rb_SansDiago = new RadioButton();
			gb_Degagement = new GroupBox();
			cb_MoiseDiago = new CheckBox();
			cb_Franchissement = new CheckBox();
			label2 = new Label();
			cbb_HauteurDegag = new ComboBox();
			label1 = new Label();
			lbl_NbMaille = new Label();
			BT_MaillePrecedente = new Button();
			BT_MailleSuivante = new Button();
			BT_valider = new Button();
			pan_Maille = new Panel();
			pan_Longueur = new Panel();
			pan_Numero = new Panel();
			gb_Longueur.SuspendLayout();
			groupBox2.SuspendLayout();
			groupBox3.SuspendLayout();
			gb_Degagement.SuspendLayout();
			SuspendLayout();
			//
			// gb_Longueur
			//
			gb_Longueur.BackColor = Color.Transparent;
			gb_Longueur.Controls.Add(rb_300);
			gb_Longueur.Controls.Add(rb_250);
			gb_Longueur.Controls.Add(rb_200);
			gb_Longueur.Controls.Add(rb_180);
			gb_Longueur.Controls.Add(rb_150);
			gb_Longueur.Controls.Add(rb_100);
			gb_Longueur.Controls.Add(rb_070);
			gb_Longueur.Controls.Add(rb_050);
			gb_Longueur.Controls.Add(rb_035);
			resources.ApplyResources(gb_Longueur, "gb_Longueur");
			gb_Longueur.Name = "gb_Longueur";
			gb_Longueur.TabStop = false;
			//
			// rb_300
			//
			resources.ApplyResources(rb_300, "rb_300");
			rb_300.Name = "rb_300";
			rb_300.UseVisualStyleBackColor = true;
			rb_300.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_250
			//
			resources.ApplyResources(rb_250, "rb_250");
			rb_250.Checked = true;
			rb_250.Name = "rb_250";
			rb_250.TabStop = true;
			rb_250.UseVisualStyleBackColor = true;
			rb_250.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_200
			//
			resources.ApplyResources(rb_200, "rb_200");
			rb_200.Name = "rb_200";
			rb_200.UseVisualStyleBackColor = true;
			rb_200.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_180
			//
			resources.ApplyResources(rb_180, "rb_180");
			rb_180.Name = "rb_180";
			rb_180.UseVisualStyleBackColor = true;
			rb_180.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_150
			//
			resources.ApplyResources(rb_150, "rb_150");
			rb_150.Name = "rb_150";
			rb_150.UseVisualStyleBackColor = true;
			rb_150.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_100
			//
			resources.ApplyResources(rb_100, "rb_100");
			rb_100.Name = "rb_100";
			rb_100.UseVisualStyleBackColor = true;
			rb_100.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_070
			//
			resources.ApplyResources(rb_070, "rb_070");
			rb_070.Name = "rb_070";
			rb_070.UseVisualStyleBackColor = true;
			rb_070.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_050
			//
			resources.ApplyResources(rb_050, "rb_050");
			rb_050.Name = "rb_050";
			rb_050.UseVisualStyleBackColor = true;
			rb_050.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// rb_035
			//
			resources.ApplyResources(rb_035, "rb_035");
			rb_035.Name = "rb_035";
			rb_035.UseVisualStyleBackColor = true;
			rb_035.CheckedChanged += rb_Maille_CheckedChanged;
			//
			// groupBox2
			//
			groupBox2.BackColor = Color.Transparent;
			groupBox2.Controls.Add(rb_Acces);
			groupBox2.Controls.Add(rb_SansAcces);
			resources.ApplyResources(groupBox2, "groupBox2");
			groupBox2.Name = "groupBox2";
			groupBox2.TabStop = false;
			//
			// rb_Acces
			//
			resources.ApplyResources(rb_Acces, "rb_Acces");
			rb_Acces.Name = "rb_Acces";
			rb_Acces.UseVisualStyleBackColor = true;
			rb_Acces.CheckedChanged += rb_Acces_CheckedChanged;
			//
			// rb_SansAcces
			//
			resources.ApplyResources(rb_SansAcces, "rb_SansAcces");
			rb_SansAcces.Checked = true;
			rb_SansAcces.Name = "rb_SansAcces";
			rb_SansAcces.TabStop = true;
			rb_SansAcces.UseVisualStyleBackColor = true;
			rb_SansAcces.CheckedChanged += rb_SansAcces_CheckedChanged;
			//
			// groupBox3
			//
			groupBox3.BackColor = Color.Transparent;
			groupBox3.Controls.Add(rb_Diago);
			groupBox3.Controls.Add(rb_SansDiago);
			resources.ApplyResources(groupBox3, "groupBox3");
			groupBox3.Name = "groupBox3";
			groupBox3.TabStop = false;
			//
			// rb_Diago
			//
			resources.ApplyResources(rb_Diago, "rb_Diago");
			rb_Diago.Checked = true;
			rb_Diago.Name = "rb_Diago";
			rb_Diago.TabStop = true;
			rb_Diago.UseVisualStyleBackColor = true;
			rb_Diago.CheckedChanged += rb_Diago_CheckedChanged;
			//
			// rb_SansDiago
			//
			resources.ApplyResources(rb_SansDiago, "rb_SansDiago");
			rb_SansDiago.Name = "rb_SansDiago";
			rb_SansDiago.UseVisualStyleBackColor = true;
			rb_SansDiago.CheckedChanged += rb_SansDiago_CheckedChanged;
			//
			// gb_Degagement
			//
			gb_Degagement.BackColor = Color.Transparent;
			gb_Degagement.Controls.Add(cb_MoiseDiago);
			gb_Degagement.Controls.Add(cb_Franchissement);
			gb_Degagement.Controls.Add(label2);
			gb_Degagement.Controls.Add(cbb_HauteurDegag);
			resources.ApplyResources(gb_Degagement, "gb_Degagement");
			gb_Degagement.Name = "gb_Degagement";
			gb_Degagement.TabStop = false;
			//
			// cb_MoiseDiago
			//
			resources.ApplyResources(cb_MoiseDiago, "cb_MoiseDiago");
			cb_MoiseDiago.Name = "cb_MoiseDiago";
			cb_MoiseDiago.UseVisualStyleBackColor = true;
			cb_MoiseDiago.CheckedChanged += cb_Franchissement_CheckedChanged;
			//
			// cb_Franchissement
			//
			resources.ApplyResources(cb_Franchissement, "cb_Franchissement");
			cb_Franchissement.Name = "cb_Franchissement";
			cb_Franchissement.UseVisualStyleBackColor = true;
			cb_Franchissement.CheckedChanged += cb_Franchissement_CheckedChanged;
			//
			// label2
			//
			resources.ApplyResources(label2, "label2");
			label2.Name = "label2";
			//
			// cbb_HauteurDegag
			//
			cbb_HauteurDegag.DropDownStyle = ComboBoxStyle.DropDownList;
			resources.ApplyResources(cbb_HauteurDegag, "cbb_HauteurDegag");
			cbb_HauteurDegag.FormattingEnabled = true;
			cbb_HauteurDegag.Name = "cbb_HauteurDegag";
			cbb_HauteurDegag.SelectedIndexChanged += cbb_HauteurDegag_SelectedIndexChanged;
			//
			// label1
			//
			resources.ApplyResources(label1, "label1");
			label1.BackColor = Color.Transparent;
			label1.Name = "label1";
			//
			// lbl_NbMaille
			//
			resources.ApplyResources(lbl_NbMaille, "lbl_NbMaille");
			lbl_NbMaille.BackColor = Color.Transparent;
			lbl_NbMaille.Name = "lbl_NbMaille";
			//
			// BT_MaillePrecedente
			//
			BT_MaillePrecedente.BackColor = Color.White;
			resources.ApplyResources(BT_MaillePrecedente, "BT_MaillePrecedente");
			BT_MaillePrecedente.Name = "BT_MaillePrecedente";
			BT_MaillePrecedente.UseVisualStyleBackColor = false;
			BT_MaillePrecedente.Click += BT_MaillePrecedente_Click;
			//
			// BT_MailleSuivante
			//
			BT_MailleSuivante.BackColor = Color.White;
			resources.ApplyResources(BT_MailleSuivante, "BT_MailleSuivante");
			BT_MailleSuivante.Name = "BT_MailleSuivante";
			BT_MailleSuivante.UseVisualStyleBackColor = false;
			BT_MailleSuivante.Click += BT_MailleSuivante_Click;
			//
			// BT_valider
			//
			BT_valider.BackColor = Color.White;
			resources.ApplyResources(BT_valider, "BT_valider");
			BT_valider.Image = Resources.ok_32;
			BT_valider.Name = "BT_valider";
			BT_valider.UseVisualStyleBackColor = false;
			BT_valider.Click += BT_valider_Click;
			//
			// pan_Maille
			//
			pan_Maille.BackColor = Color.Transparent;
			resources.ApplyResources(pan_Maille, "pan_Maille");
			pan_Maille.Name = "pan_Maille";
			//
			// pan_Longueur
			//
			pan_Longueur.BackColor = Color.Transparent;
			resources.ApplyResources(pan_Longueur, "pan_Longueur");
			pan_Longueur.Name = "pan_Longueur";
			//
			// pan_Numero
			//
			pan_Numero.BackColor = Color.Transparent;
			resources.ApplyResources(pan_Numero, "pan_Numero");
			pan_Numero.Name = "pan_Numero";
			//
			// ENT_MailleMaille
			//
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			Controls.Add(pan_Numero);
			Controls.Add(pan_Longueur);
			Controls.Add(pan_Maille);
			Controls.Add(BT_valider);
			Controls.Add(BT_MailleSuivante);
			Controls.Add(BT_MaillePrecedente);
			Controls.Add(lbl_NbMaille);
			Controls.Add(label1);
			Controls.Add(gb_Degagement);
			Controls.Add(groupBox3);
			Controls.Add(groupBox2);
			Controls.Add(gb_Longueur);
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "ENT_MailleMaille";
			ShowInTaskbar = false;
			FormClosing += MailleMaille_FormClosing;
			Load += MailleMaille_Load;
			gb_Longueur.ResumeLayout(false);
			gb_Longueur.PerformLayout();
			groupBox2.ResumeLayout(false);
			groupBox2.PerformLayout();
			groupBox3.ResumeLayout(false);
			groupBox3.PerformLayout();
			gb_Degagement.ResumeLayout(false);
			gb_Degagement.PerformLayout();
			ResumeLayout(false);
			PerformLayout();
		}
		#endregion
	}
}
