/*
 * Edits a grid-based layout over the rectangle held by pre, draws it to scale and writes it back
 * into omTecPRE. Columns and rows are InfoRangee strips with centimetre sizes. Cells sit in
 * listInfoMaille[row][column], and post nodes sit in listInfoPoteau, which has one more row and
 * one more column. The constructor loads through ChargementStructure and then ChargementMailles.
 * Every later edit, from the strip buttons, the context menus or the parameter controls, ends in
 * afficherPRE: it recomputes pre in automatic or manual mode, calls updatePanel to lay out the
 * cells, rerun the orientation and frame passes and redraw, then saves through
 * EnregistrementStructure, rebuilds the DXF and reprices in decompter. The init flag makes
 * afficherPRE do nothing until loading is done, and lGraphControl holds the drawn items in the
 * order they are painted and hit-tested.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using Belsalix.Metier;
using Belsalix.Metier.Calcul;
using Belsalix.Metier.TaldaNor;
using Belsalix.Presentation.Calcul.Graph;
using Belsalix.Presentation.TaldaNor;
using Belsalix.Utilitaires;

namespace Belsalix.Presentation.Calcul;

/// <summary>
/// The form is meant to be shown as a dialog: bt_Valider saves and then sets DialogResult to OK,
/// and bt_Annuler carries Cancel from the designer.
/// </summary>
public class FM_CalculPRE : global::System.Windows.Forms.Form
{
	#region Resource Manager
	protected global::System.Resources.ResourceManager RM;
	/// <summary>
	/// Resource set read by key for every message box, label text and dialog filter in this form; a
	/// key missing from it yields null text.
	/// </summary>
	protected global::System.Resources.ResourceManager maRM;
	#endregion

	#region Fields

	/// <summary>
	/// Read only when writing the calculation note, for its client, site, file and plan header
	/// fields.
	/// </summary>
	private global::Belsalix.Metier.om_Liste omListe;

	/// <summary>
	/// The model this form loads from and writes back to. EnregistrementStructure replaces its
	/// structure on every afficherPRE, not only on validation.
	/// </summary>
	public om_TaldaNorPRE omTecPRE;
	/// <summary>
	/// Calculation object taken from omTecPRE.pre. The automatic mode fills the grid from its width
	/// and height lists, and the manual mode fills those lists from the grid.
	/// </summary>
	private global::Belsalix.Metier.Calcul.PRE pre;

	/// <summary>
	/// Column strips from left to right. The first and last are the edge strips, which
	/// updateControlWidth flags as isRive.
	/// </summary>
	private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
	/// <summary>
	/// Row strips from top to bottom. Grid row 0 is the last row stored in omTecPRE.structure,
	/// because storage runs bottom-up.
	/// </summary>
	private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
	/// <summary>
	/// Cells indexed [row][column]. Every row holds one cell per column strip, which the insert and
	/// remove helpers keep in step with both strip lists.
	/// </summary>
	private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
	/// <summary>
	/// Post nodes indexed [row][column], with rows+1 by columns+1 entries. Post [i][j] is the
	/// top-left corner of cell [i][j], as getPoteauMaille reads it.
	/// </summary>
	private List<List<InfoPoteau>> listInfoPoteau = new List<List<InfoPoteau>>();
	/// <summary>
	/// Rebuilt by each updatePanel. Paint draws it in list order, and a click returns the first
	/// entry that reports a hit.
	/// </summary>
	private List<IGraphControl> lGraphControl = new List<IGraphControl>();
	/// <summary>
	/// Add-column buttons, one per inner column boundary, so n columns give n-1 buttons.
	/// updateControlWidth places button k on the left edge of column k+1.
	/// </summary>
	private List<global::System.Windows.Forms.Control> widthPbMore = new List<global::System.Windows.Forms.Control>();
	/// <summary>
	/// Add-row buttons, one per inner row boundary. updateControlHeight places button k on the top
	/// edge of row k+1.
	/// </summary>
	private List<global::System.Windows.Forms.Control> heightPbMore = new List<global::System.Windows.Forms.Control>();
	/// <summary>
	/// Snapshot of every cell's isRotationPlancher, taken in afficherPRE before the grid is
	/// rebuilt. In auto mode, setOldRotation restores it when no re-optimisation is requested.
	/// isNbMaillesDifferent compares its shape with the current grid. It starts as the empty grid's
	/// snapshot, since afficherPRE takes none while the grid is empty.
	/// </summary>
	private bool[,] tabRotation = new bool[0, 0];
	/// <summary>
	/// Fixed size entries of the strip menu, each with its centimetre size in Tag.
	/// majContextMenuDimension shows only the sizes within the range allowed for the clicked strip.
	/// </summary>
	private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
	/// <summary>
	/// Free entry box of the strip menu. Its text is applied after timerUserDim fires, not on each
	/// keystroke.
	/// </summary>
	private ToolStripTextBox contextMenuUserDim;
	/// <summary>
	/// Towers of each kind found by majListTypeTour on every redraw, then walked by
	/// majMailleTourIsolee and majCadreEntree.
	/// </summary>
	private List<global::Belsalix.Presentation.TaldaNor.Tour4P> listTour4P = new List<global::Belsalix.Presentation.TaldaNor.Tour4P>();
	private List<global::Belsalix.Presentation.TaldaNor.Tour6P> listTour6P = new List<global::Belsalix.Presentation.TaldaNor.Tour6P>();
	private List<global::Belsalix.Presentation.TaldaNor.Tour9P> listTour9P = new List<global::Belsalix.Presentation.TaldaNor.Tour9P>();
	/// <summary>
	/// Cell that the cell menu acts on, set when that menu is opened by a right click in manual
	/// mode.
	/// </summary>
	private InfoMaille currentMaille;
	/// <summary>
	/// Strip that the strip menu acts on; currentRangeeIsWidth tells whether it is a column (true)
	/// or a row (false).
	/// </summary>
	private InfoRangee currentRangee;
	private bool currentRangeeIsWidth;

	/// <summary>
	/// Creates the small add and remove buttons that go with the strips.
	/// </summary>
	private InfoStructureTec iStructureTec;
	/// <summary>
	/// Working copy of the height settings. ChargementStructure loads it from omTecPRE, majHauteur
	/// recomputes it, and EnregistrementStructure writes it back.
	/// </summary>
	private InfoHauteur iHauteur;
	/// <summary>
	/// Built once in the constructor from the cell and strip lists. Those lists are only ever
	/// cleared and refilled in place, never reassigned, so the list objects handed over stay the
	/// form's own.
	/// </summary>
	private ConfigPlancher configPlancher;

	/// <summary>
	/// Liaison default sizes, loaded from and saved back to omTecPRE unchanged by the code in this
	/// form.
	/// </summary>
	int cmDefLongueurLiaison;
	int cmDefLargeurLiaison;

	/// <summary>
	/// Default sizes given to new tower strips and to strips reset by the tower menu: the Longueur
	/// value for columns, the Largeur value for rows.
	/// </summary>
	int cmDefLongueurTec;
	int cmDefLargeurTec;

	/// <summary>
	/// While true, afficherPRE returns at once. It starts true so events raised while the controls
	/// are being filled during construction do not redraw a half-loaded grid.
	/// </summary>
	private bool init = true;

	/// <summary>
	/// Set by a floor parameter change and cleared at the end of updatePanel, so majMaille pushes
	/// the platelage setting onto liaison floors for one refresh only.
	/// </summary>
	private bool changementPlancher = false;
	/// <summary>
	/// True for the whole constructor, including the first afficherPRE, so that majMaille never
	/// overwrites the loaded floors of liaison cells during that first display.
	/// </summary>
	private bool chargementStructure = false;
	#endregion

	#region Designer fields

	private System.ComponentModel.IContainer components = null;
	private DoubleBufferedPanel panelStruct;
	private System.Windows.Forms.PictureBox pictureBoxMurGauche;
	private System.Windows.Forms.PictureBox pictureBoxMurHaut;
	private System.Windows.Forms.PictureBox pictureBoxMurDroite;
	private System.Windows.Forms.PictureBox pictureBoxMurBas;
	private System.Windows.Forms.Panel panelVolume;
	private System.Windows.Forms.ToolTip toolTip1;
	private System.Windows.Forms.Timer timerResize;
	private System.Windows.Forms.Panel panelLTec;
	private System.Windows.Forms.Label labelLTec;
	private System.Windows.Forms.Label labelLLiaison;
	private System.Windows.Forms.Panel panelLLiaison;
	private System.Windows.Forms.Panel panel6;
	private System.Windows.Forms.Label lb_Responsabilite;
	private System.Windows.Forms.Button bt_Annuler;
	internal System.Windows.Forms.Button bt_Valider;
	private System.Windows.Forms.GroupBox groupBoxLegende;
	private System.Windows.Forms.PictureBox pb_Legende;
	private System.Windows.Forms.Label labelLegende6;
	private System.Windows.Forms.Label labelLegende5;
	private System.Windows.Forms.Label labelLegende4;
	private System.Windows.Forms.Label labelLegende3;
	private System.Windows.Forms.Label labelLegende2;
	private System.Windows.Forms.Label labelLegende1;
	private System.Windows.Forms.Panel panel2;
	private System.Windows.Forms.ContextMenuStrip contextMenuStripRangee;
	private System.Windows.Forms.ToolStripMenuItem ajouterVideRangeeToolStripMenuItem;
	private System.Windows.Forms.ToolStripMenuItem ajouterMurRangeeToolStripMenuItem;
	private System.Windows.Forms.ToolStripMenuItem ajouterLiaisonRangeeToolStripMenuItem;
	private System.Windows.Forms.ToolStripMenuItem ajouterTourechafRangeeToolStripMenuItem;
	private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
	private System.Windows.Forms.Label labelLegende8;
	private System.Windows.Forms.Label labelLegende7;
	private UC_PRE_Param uC_PRE_Param1;
	private System.Windows.Forms.Panel panel3;
	private System.Windows.Forms.GroupBox groupBoxDec;
	private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
	private System.Windows.Forms.Label label_mm2;
	private System.Windows.Forms.Label labelVal_mm2PP;
	private System.Windows.Forms.Label labelNbPP;
	private System.Windows.Forms.Label labelVal_mPP;
	private System.Windows.Forms.Label label_m;
	private UC_VerifGlobal uC_VerifGlobal1;
	private UC_VerifTour uC_VerifTour1;
	private UC_VerifPoutrelles uC_VerifPoutrellesPrimaires;
	private System.Windows.Forms.Label labelValPoidsVol;
	private System.Windows.Forms.Label labelPoidsVol;
	private System.Windows.Forms.Label labelValTonnageTour;
	private System.Windows.Forms.Label labelTonnageTour;
	private UC_Prix uC_Prix1;
	private System.Windows.Forms.Panel panel4;
	private System.Windows.Forms.Button buttonNoteCalcul;
	private System.Windows.Forms.SaveFileDialog saveFileDialogNoteCalcul;
	private UC_Liaison uC_Liaison1;
	private UC_Planchers uC_Planchers1;
	private System.Windows.Forms.RadioButton rb_DessinAuto;
	private System.Windows.Forms.RadioButton rb_DessinManu;
	private System.Windows.Forms.Timer timerUserDim;
	private System.Windows.Forms.Label label1;
	private System.Windows.Forms.Panel panelLPre;
	public UC_Prix_Param uC_Prix_Param1;
	private System.Windows.Forms.Label labelLegende9;
	private System.Windows.Forms.GroupBox groupBoxPlinthes;
	private System.Windows.Forms.CheckBox checkBoxPlinthes;
	private System.Windows.Forms.ContextMenuStrip contextMenuStripMaille;
	private System.Windows.Forms.ToolStripMenuItem ajouterPlancherToolStripMenuItem;
	private System.Windows.Forms.ToolStripMenuItem rotationPlancherToolStripMenuItem;
	private System.Windows.Forms.Label labelErreur;
	private System.Windows.Forms.Button btConfigAuto;

	#endregion

	#region Ctor

	/// <summary>
	/// The order of steps matters. Resource managers come before any text lookup. The size menu is
	/// built before loading. Loading runs with init set, so events from controls being filled do
	/// not redraw. The first afficherPRE runs with chargementStructure still true. The parameter
	/// handlers are attached only after that first display, so it cannot fire them.
	/// </summary>
	public FM_CalculPRE(om_TaldaNorPRE omTaldaNorPRE, bool isVolume, om_Liste omListe, bool isNewStructure)
	{
        maRM = new global::System.Resources.ResourceManager("Belsalix.MesTraductions", global::System.Reflection.Assembly.GetExecutingAssembly());
        RM = new global::System.Resources.ResourceManager("Belsalix.Presentation.Ent_Automatique", global::System.Reflection.Assembly.GetExecutingAssembly());

        // Designer setup comes first, since every line below touches the controls it creates.
        InitializeComponent();
        ToolBox.initSocieteForm(this);

        this.lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
        ToolBox.loadPictureBox(pb_Legende, Constante.CheminResource + @"\LegendeTecVol.png");
        uC_VerifPoutrellesPrimaires.text = maRM.GetString("VerifPP");

        this.omListe = omListe;

        this.omTecPRE = omTaldaNorPRE;
        this.pre = omTaldaNorPRE.pre;

        uC_PRE_Param1.uC_Planchers1 = uC_Planchers1;
        uC_PRE_Param1.omTecPRE = omTecPRE;

        // configPlancher must exist before the first updatePanel, which calls its orientation and
        // check methods.
        configPlancher = new ConfigPlancher(listInfoMaille, widthRangeeList, heightRangeeList);

        // MenuStrip dimension
        for (int i = InfoStructureTec.cmLiaisonSizes.Length - 1; i >= 0; i--)
        {
            // Walking the size table backwards and inserting each item at index 0 leaves the items
            // in table order at the top of the strip menu, above the designer items.
            // contextMenuDimension keeps the same order.
            ToolStripMenuItem item = new ToolStripMenuItem(InfoStructureTec.cmLiaisonSizes[i].ToString());
            item.Tag = InfoStructureTec.cmLiaisonSizes[i];
            item.Click += dimensionToolStripMenuItem_Click;

            contextMenuDimension.Insert(0, item);
            contextMenuStripRangee.Items.Insert(0, item);
        }

        // MenuStrip SizeBox
        ToolStripTextBox tb = new ToolStripTextBox();
        // The free entry box is inserted at index 0 after the loop, so it sits above every size
        // item.
        tb.BackColor = Color.LightSteelBlue;
        tb.TextChanged += userDimToolStripMenuItem_TextChanged;
        contextMenuUserDim = tb;
        contextMenuStripRangee.Items.Insert(0, tb);

        // The price control raises Export_Click, and buttonExport_Click answers it with a
        // spreadsheet export.
        uC_Prix1.Export_Click += buttonExport_Click;
        iStructureTec = new InfoStructureTec();
        chargementStructure = true;
        ChargementStructure();
        init = false;
        // isNewStructure is passed as majPlancher. A new layout runs the floor orientation passes;
        // a loaded one keeps its stored orientation unless the grid is rebuilt with a different
        // number of rows or columns.
        afficherPRE(isNewStructure);
        // Attached after the first display, so parameter changes redraw only from here on.
        uC_PRE_Param1.ParamChanged += uC_PRE_Param1_ParamChanged;
        uC_PRE_Param1.ParamLongueurLargeurChanged += uC_PRE_Param1LongueurLargueur_ParamChanged;

        uC_Prix1.fenetreMateriel = this;
        chargementStructure = false;
    }

    /// <summary>
    /// Passes the request to the parameter control; the grid is not touched.
    /// </summary>
    public void viderParam()
    {
        uC_PRE_Param1.viderParam();
    }

    /// <summary>
    /// Asks for a target file, then exports the current count and prices. The last argument is
    /// steel weight per area: tonnageMat / surface * 1000, so 2.5 t over 50 m² gives 50 kg/m².
    /// </summary>
    private void buttonExport_Click(object sender, EventArgs e)
    {
        SaveFileDialog saveFileDialog = new SaveFileDialog();
        saveFileDialog.Title = maRM.GetString("Enregistrement");
        saveFileDialog.Filter = maRM.GetString("FilterXLSX");
        saveFileDialog.FilterIndex = 1;

        if (saveFileDialog.ShowDialog(this) == DialogResult.OK)
        {
            ExportPrix exportPrix = new ExportPrix(omTecPRE.decompte, omTecPRE.prix, omTecPRE.nbJoursLoc, omTecPRE.decompte.tonnageMat / pre.surface * 1000);
            exportPrix.exporter(saveFileDialog.FileName, false);
        }
    }

    #endregion

    #region Event

    /// <summary>
    /// Copies the stored settings into iHauteur and the side controls, then builds the grid. It
    /// runs while init is true, so control events raised here do not redraw.
    /// </summary>
    protected void ChargementStructure()
    {
        #region Conf
        // A new InfoHauteur each time, filled field by field from omTecPRE and then handed to
        // uC_PRE_Param1 through initParam.
        iHauteur = new InfoHauteur();
        iHauteur.nbNiv = omTecPRE.nbNiv;
        iHauteur.hauteurFF = omTecPRE.HauteurFFourche;
        iHauteur.hauteurPl = omTecPRE.HauteurPlancher;
        iHauteur.verinTete = omTecPRE.vFourche;
        iHauteur.isFourcheVerticale = omTecPRE.isFourcheVerticale;
        iHauteur.verinPied = omTecPRE.vPied;
        iHauteur.reglageTete = omTecPRE.reglageTete;
        iHauteur.reglagePied = omTecPRE.reglagePied;
        iHauteur.isNiv50 = omTecPRE.isNiv50;
        checkBoxPlinthes.Checked = omTecPRE.isPlintheAcier;
        iHauteur.miniTour = omTecPRE.isMiniTour;

        uC_PRE_Param1.initParam(pre, omTecPRE.bibPoutrellePrimaire, omTecPRE.bibTour, iHauteur);
        uC_Prix_Param1.initParam(omTecPRE);

        // Setting Checked raises rb_DessinAutoManu_CheckedChanged, which stores isAutoDim back
        // into pre and calls afficherPRE. That call returns at once because init is still true.
        if (pre.isAutoDim)
            rb_DessinAuto.Checked = true;
        else
            rb_DessinManu.Checked = true;

        cmDefLongueurLiaison = omTecPRE.cmDefLongueurLiaison;
        cmDefLargeurLiaison = omTecPRE.cmDefLargeurLiaison;
        cmDefLongueurTec = omTecPRE.cmDefLongueurTec;
        cmDefLargeurTec = omTecPRE.cmDefLargeurTec;

        uC_Planchers1.isPlatelage = omTecPRE.isPlatelage;

        // All four liaison values are set before majParamLiaison and majDecHautLiaison read them.
        uC_Liaison1.iLiaison.DecHaut = omTecPRE.structure.liaisonDecHaut;
        uC_Liaison1.iLiaison.Height = omTecPRE.structure.liaisonIdHeight;
        uC_Liaison1.iLiaison.Pitch = omTecPRE.structure.liaisonPitch;
        uC_Liaison1.iLiaison.IsLiaisonInf = omTecPRE.structure.isLiaisonInf;

        uC_Liaison1.majParamLiaison();
        uC_Liaison1.majDecHautLiaison(omTecPRE.isPlatelage);
        uC_Planchers1.isGc = omTecPRE.structure.isGC;
        #endregion
        // The grid is built after the settings, and majGroupBoxLiaison then reads the level count
        // already stored in iHauteur.
        ChargementMailles();
        majGroupBoxLiaison();
    }

    /// <summary>
    /// Rebuilds the strips, cells and posts from omTecPRE.structure, then applies the stored cell
    /// kinds and the console and extension strip flags. With no stored structure it builds nothing,
    /// and afficherPRE then disables validation because both strip lists are empty.
    /// </summary>
    protected void ChargementMailles()
    {
        if (omTecPRE.structure != null)
        {
            // Stored rows are read from last to first and appended, so grid row 0 is the last
            // stored row. No columns exist yet, so every cell row and post row inserted here
            // starts empty.
            for (int i = omTecPRE.structure.rows.Count - 1; i >= 0; i--)
            {
                StructureRowTec row = omTecPRE.structure.rows[i];
                addHeightControls(row.cmLargeurMaille);
                // poteau rang 0
                insertHeightControlPoteau(0);
                // maille
                insertHeightControlMaille(0);
            }
            // One extra post row, so there are rows+1 post rows.
            insertHeightControlPoteau(0);

            if (omTecPRE.structure.rows.Count > 0)
            {
                // Column sizes come from the first stored row only. Each column adds a label, one
                // post to every post row and one cell to every cell row, at the last index.
                foreach (MailleVolumeTec maille in omTecPRE.structure.rows[0].mailles)
                {
                    addWidthControls(maille.cmLongeurMaille);
                    insertWidthControlPoteau(widthRangeeList.Count - 1);
                    insertWidthControlMaille(widthRangeeList.Count - 1);
                }
            }
            // Closing post column, giving columns+1 posts per row.
            insertWidthControlPoteau(widthRangeeList.Count - 1);

            // InfoMaille
            int row_StructTec = listInfoMaille.Count - 1;

            // Grid row nbRow maps to stored row Count-1-nbRow, which row_StructTec tracks by
            // counting down. With 3 stored rows, grid row 0 reads stored row 2.
            for (int nbRow = 0; nbRow < listInfoMaille.Count; nbRow++)
            {
                for (int widthInt = 0; widthInt < listInfoMaille[nbRow].Count; widthInt++)
                {
                    MailleVolumeTec maillePre = omTecPRE.structure.rows[row_StructTec].mailles[widthInt];
                    InfoMaille iMaille = listInfoMaille[nbRow][widthInt];

                    // The stored flags are tested in a fixed priority: wall, beam or post, void,
                    // liaison, extension, console, and tower access as the fallback. The first
                    // match wins. For the four kinds that carry a floor, isPorteeX becomes
                    // isRotationPlancher and isPlancher is copied.
                    if (maillePre.isMur)
                    {
                        iMaille.isMur = true;
                    }
                    else if (maillePre.isPoutre || maillePre.isPoteau)
                    {
                        iMaille.isPoutre = maillePre.isPoutre;
                        iMaille.isPoteau = maillePre.isPoteau;
                    }
                    else if (maillePre.isVide)
                    {
                        iMaille.isVide = true;
                    }
                    else if (maillePre.isLiaison)
                    {
                        iMaille.isLiaison = true;
                        if (maillePre.isPorteeX)
                            iMaille.isRotationPlancher = true;
                        iMaille.isPlancher = maillePre.isPlancher;
                    }
                    else if (maillePre.isExtension)
                    {
                        iMaille.isExtension = true;
                        if (maillePre.isPorteeX)
                            iMaille.isRotationPlancher = true;
                        iMaille.isPlancher = maillePre.isPlancher;
                    }
                    else if (maillePre.isConsole)
                    {
                        iMaille.isConsole = true;
                        if (maillePre.isPorteeX)
                            iMaille.isRotationPlancher = true;
                        iMaille.isPlancher = maillePre.isPlancher;
                    }
                    else
                    {
                        iMaille.isTec = true;
                        if (maillePre.isPorteeX)
                            iMaille.isRotationPlancher = true;
                        iMaille.isPlancher = maillePre.isPlancher;
                    }
                }
                row_StructTec--;
            }

            // These indexes are grid indexes, written in the same orientation by
            // EnregistrementMailles, so they map straight onto the strip lists.
            foreach (int index in omTecPRE.indexConsoleWidth)
            {
                widthRangeeList[index].isConsole = true;
            }
            foreach (int index in omTecPRE.indexConsoleHeight)
            {
                heightRangeeList[index].isConsole = true;
            }
            foreach (int index in omTecPRE.indexExtensionWidth)
            {
                widthRangeeList[index].isExtension = true;
            }
            foreach (int index in omTecPRE.indexExtensionHeight)
            {
                heightRangeeList[index].isExtension = true;
            }
        }
    }

    /// <summary>
    /// Writes the height, support and default-size settings from iHauteur and the controls into
    /// omTecPRE, then rewrites all cells. afficherPRE calls it after every redraw, and validation
    /// calls it again.
    /// </summary>
    protected void EnregistrementStructure()
    {
        if (omTecPRE.structure != null)
            omTecPRE.structure.clear();

        omTecPRE.tecType = TecType.volume;
        // A foot with idInt 1 is stored as baseFix; any other id is stored as verin.
        if (iHauteur.verinPied.idInt == 1)
            omTecPRE.piedType = PiedType.baseFix;
        else
            omTecPRE.piedType = PiedType.verin;
        omTecPRE.vPied = iHauteur.verinPied;
        omTecPRE.isNiv50 = iHauteur.isNiv50;
        omTecPRE.nbNiv = iHauteur.nbNiv;
        omTecPRE.HauteurFFourche = iHauteur.hauteurFF;
        omTecPRE.HauteurPlancher = Convert.ToSingle(iHauteur.hauteurPl);

        omTecPRE.HauteurMin = iHauteur.hauteurMin;
        omTecPRE.HauteurMax = iHauteur.hauteurMax;

        omTecPRE.vFourche = iHauteur.verinTete;
        omTecPRE.isFourcheVerticale = iHauteur.isFourcheVerticale;
        omTecPRE.reglageTete = iHauteur.reglageTete;
        omTecPRE.reglagePied = iHauteur.reglagePied;
        // Always stored as true by this form, whatever was loaded.
        omTecPRE.isFourche = true;

        omTecPRE.cmDefLongueurLiaison = this.cmDefLongueurLiaison;
        omTecPRE.cmDefLargeurLiaison = this.cmDefLargeurLiaison;
        omTecPRE.cmDefLongueurTec = this.cmDefLongueurTec;
        omTecPRE.cmDefLargeurTec = this.cmDefLargeurTec;
        omTecPRE.isPlatelage = uC_Planchers1.isPlatelage;

        omTecPRE.isPlintheAcier = checkBoxPlinthes.Checked;

        // Cells are written after the settings; EnregistrementMailles replaces omTecPRE.structure.
        EnregistrementMailles();

        omTecPRE.isVueRealiste = false;

    }

    /// <summary>
    /// Replaces omTecPRE.structure with a new StructureTec built from the grid. It copies each
    /// cell's kind and side flags, places rows and cells by accumulated metre offsets, and derives
    /// the single-post flags of extension and console cells.
    /// </summary>
    protected void EnregistrementMailles()
    {
        // The strip index lists are rebuilt from scratch on each save.
        omTecPRE.indexConsoleWidth.Clear();
        omTecPRE.indexConsoleHeight.Clear();
        omTecPRE.indexExtensionWidth.Clear();
        omTecPRE.indexExtensionHeight.Clear();

        // The ground and wall flags are read before the structure object is replaced, and then
        // restored, so toggling a wall survives every save.
        bool isSol = omTecPRE.structure.isSol;
        bool isMurLeft = omTecPRE.structure.isMurLeft;
        bool isMurRight = omTecPRE.structure.isMurRight;
        bool isMurTop = omTecPRE.structure.isMurTop;
        bool isMurBottom = omTecPRE.structure.isMurBottom;

        omTecPRE.structure = new StructureTec();
        omTecPRE.structure.isGC = uC_Planchers1.isGc;

        omTecPRE.structure.liaisonDecHaut = uC_Liaison1.iLiaison.DecHaut;
        omTecPRE.structure.liaisonIdHeight = uC_Liaison1.iLiaison.Height;
        omTecPRE.structure.liaisonPitch = uC_Liaison1.iLiaison.Pitch;
        omTecPRE.structure.isLiaisonInf = uC_Liaison1.iLiaison.IsLiaisonInf;

        omTecPRE.structure.isSol = isSol;
        omTecPRE.structure.isMurLeft = isMurLeft;
        omTecPRE.structure.isMurRight = isMurRight;
        omTecPRE.structure.isMurTop = isMurTop;
        omTecPRE.structure.isMurBottom = isMurBottom;

        // Running offsets in metres. X1 restarts at 0 for each row, and Y1 grows by each row's
        // width.
        float Y1 = 0;
        float X1 = 0;
        int row_StructTec = 0;

        // The bottom grid row is written first, so stored row 0 is the bottom row, which is the
        // order ChargementMailles reverses. With rows of 35, 300 and 35 cm from the top, the
        // stored Y1 values are 0, 0.35 and 3.35.
        for (int heightInt = heightRangeeList.Count - 1; heightInt >= 0; heightInt--)
        {
            InfoRangee infoHeightRangee = heightRangeeList[heightInt];
            X1 = 0;

            // Row indexes are grid indexes.
            if (infoHeightRangee.isConsole)
                omTecPRE.indexConsoleHeight.Add(heightInt);
            if (infoHeightRangee.isExtension)
                omTecPRE.indexExtensionHeight.Add(heightInt);

            StructureRowTec rowStructTec = new StructureRowTec();
            omTecPRE.structure.rows.Add(rowStructTec);
            // Centimetres become metres through a float division, so 150 gives 1.5.
            rowStructTec.largeur = (float)infoHeightRangee.cmDimension / 100;
            rowStructTec.Y1 = Y1;
            rowStructTec.cmLargeurMaille = infoHeightRangee.cmDimension;

            for (int widthInt = 0; widthInt < widthRangeeList.Count; widthInt++)
            {
                InfoRangee infoWidthRangee = widthRangeeList[widthInt];

                // Column flags are added inside the row loop, so each console or extension column
                // index appears once per row. Loading only sets flags, so the repeats change
                // nothing.
                if (infoWidthRangee.isConsole)
                    omTecPRE.indexConsoleWidth.Add(widthInt);
                if (infoWidthRangee.isExtension)
                    omTecPRE.indexExtensionWidth.Add(widthInt);

                //InfoMaille
                InfoMaille infoMaille = listInfoMaille[heightInt][widthInt];
                // Info Poteau
                InfoPoteau[] infoPoteau = getPoteauMaille(heightInt, widthInt);

                //StructureTec maille
                MailleVolumeTec mailleStructTec = new MailleVolumeTec();
                rowStructTec.mailles.Add(mailleStructTec);
                // A cell's length is its column's size in metres, and X1 is the sum of the lengths
                // to its left in the same row.
                mailleStructTec.longueur = (float)infoWidthRangee.cmDimension / 100;
                mailleStructTec.X1 = X1;
                mailleStructTec.cmLongeurMaille = infoWidthRangee.cmDimension;

                // Tower access in the stored model is the isTec kind of the grid cell, and the
                // floor direction is isRotationPlancher.
                mailleStructTec.isAcces = infoMaille.isTec;
                mailleStructTec.isPlancher = infoMaille.isPlancher;
                mailleStructTec.isPorteeX = infoMaille.isRotationPlancher;

                mailleStructTec.isMur = infoMaille.isMur;
                mailleStructTec.isPoutre = infoMaille.isPoutre;
                mailleStructTec.isPoteau = infoMaille.isPoteau;
                mailleStructTec.isVide = infoMaille.isVide;
                mailleStructTec.isLiaison = infoMaille.isLiaison;
                mailleStructTec.isExtension = infoMaille.isExtension;
                mailleStructTec.isConsole = infoMaille.isConsole;

                // The side flags map Top to Int, Bottom to Ext, Left to G and Right to D. The same
                // mapping holds for every group of four below.
                mailleStructTec.isCadreInt = infoMaille.IsCadreTop;
                mailleStructTec.isCadreExt = infoMaille.IsCadreBottom;
                mailleStructTec.isCadreG = infoMaille.IsCadreLeft;
                mailleStructTec.isCadreD = infoMaille.IsCadreRight;

                mailleStructTec.isEntreeBasInt = infoMaille.IsEntreeBasTop;
                mailleStructTec.isEntreeBasExt = infoMaille.IsEntreeBasBottom;
                mailleStructTec.isEntreeBasG = infoMaille.IsEntreeBasLeft;
                mailleStructTec.isEntreeBasD = infoMaille.IsEntreeBasRight;

                mailleStructTec.isEntreeHautInt = infoMaille.IsEntreeHautTop;
                mailleStructTec.isEntreeHautExt = infoMaille.IsEntreeHautBottom;
                mailleStructTec.isEntreeHautG = infoMaille.IsEntreeHautLeft;
                mailleStructTec.isEntreeHautD = infoMaille.IsEntreeHautRight;

                mailleStructTec.isMDInt = infoMaille.IsMDTop;
                mailleStructTec.isMDExt = infoMaille.IsMDBottom;
                mailleStructTec.isMDG = infoMaille.IsMDLeft;
                mailleStructTec.isMDD = infoMaille.IsMDRight;

                mailleStructTec.isLiaisonInt = infoMaille.IsLiaisonTop;
                mailleStructTec.isLiaisonExt = infoMaille.IsLiaisonBottom;
                mailleStructTec.isLiaisonG = infoMaille.IsLiaisonLeft;
                mailleStructTec.isLiaisonD = infoMaille.IsLiaisonRight;

                mailleStructTec.isExtensionInt = infoMaille.IsExtensionTop;
                mailleStructTec.isExtensionExt = infoMaille.IsExtensionBottom;
                mailleStructTec.isExtensionG = infoMaille.IsExtensionLeft;
                mailleStructTec.isExtensionD = infoMaille.IsExtensionRight;

                mailleStructTec.isReversCadreMDInt = infoMaille.IsDiagoReversTop;
                mailleStructTec.isReversCadreMDExt = infoMaille.IsDiagoReversBottom;
                mailleStructTec.isReversCadreMDG = infoMaille.IsDiagoReversLeft;
                mailleStructTec.isReversCadreMDD = infoMaille.IsDiagoReversRight;

                mailleStructTec.isIntMDInt = infoMaille.IsDiagoIntTop;
                mailleStructTec.isIntMDExt = infoMaille.IsDiagoIntBottom;
                mailleStructTec.isIntMDG = infoMaille.IsDiagoIntLeft;
                mailleStructTec.isIntMDD = infoMaille.IsDiagoIntRight;

                // Enregistrement poteau
                if (infoMaille.isExtension)
                {
                    // The four post slots run clockwise from top-left, and each pairs with one
                    // side: post 0 with the top side (tMaille[1]), post 1 with the right side
                    // (tMaille[3]), post 2 with the bottom side (tMaille[5]), and post 3 with the
                    // left side (tMaille[7]). An extension cell marks a simple post when that side
                    // has a frame or its neighbour is not part of the structure.
                    if (infoPoteau[0] != null && infoPoteau[0].IsPoteauSimple)
                    {
                        if (infoMaille.IsCadreTop || InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[1]))
                            mailleStructTec.isPoteauSimpleIntG = true;
                    }
                    if (infoPoteau[1] != null && infoPoteau[1].IsPoteauSimple)
                    {
                        if (infoMaille.IsCadreRight || InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[3]))
                            mailleStructTec.isPoteauSimpleIntD = true;
                    }
                    if (infoPoteau[2] != null && infoPoteau[2].IsPoteauSimple)
                    {
                        if (infoMaille.IsCadreBottom || InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[5]))
                            mailleStructTec.isPoteauSimpleExtD = true;
                    }
                    if (infoPoteau[3] != null && infoPoteau[3].IsPoteauSimple)
                    {
                        if (infoMaille.IsCadreLeft || InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[7]))
                            mailleStructTec.isPoteauSimpleExtG = true;
                    }
                }

                if (infoMaille.isConsole)
                {
                    // When idTypeConsole is 1, every side qualifies without needing its own frame.
                    // In all cases the neighbour on that side must be neither part of the
                    // structure nor another console.
                    bool isBackCadre = omTecPRE.idTypeConsole == 1;

                    if (infoPoteau[0] != null && infoPoteau[0].IsPoteauSimple)
                    {
                        if (isBackCadre || infoMaille.IsCadreTop)
                        {
                            if (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[1]) && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[1]))
                                mailleStructTec.isPoteauSimpleIntG = true;
                        }
                    }
                    if (infoPoteau[1] != null && infoPoteau[1].IsPoteauSimple)
                    {
                        if (isBackCadre || infoMaille.IsCadreRight)
                        {
                            if (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[3]) && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[3]))
                                mailleStructTec.isPoteauSimpleIntD = true;
                        }
                    }
                    if (infoPoteau[2] != null && infoPoteau[2].IsPoteauSimple)
                    {
                        if (isBackCadre || infoMaille.IsCadreBottom)
                        {
                            if (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[5]) && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[5]))
                                mailleStructTec.isPoteauSimpleExtD = true;
                        }
                    }
                    if (infoPoteau[3] != null && infoPoteau[3].IsPoteauSimple)
                    {
                        if (isBackCadre || infoMaille.IsCadreLeft)
                        {
                            if (InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[7]) && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[7]))
                                mailleStructTec.isPoteauSimpleExtG = true;
                        }
                    }
                }

                // The next cell starts where this one ends, in metres.
                X1 += mailleStructTec.longueur;
            }

            Y1 += rowStructTec.largeur;
            row_StructTec++;
        }
    }

    #endregion

    #region DrawRendering()

    /// <summary>
    /// Lays out every cell and post to scale in panelStruct and rebuilds lGraphControl. It runs the
    /// tower, post, cell and frame passes, plus the floor orientation passes when asked, then the
    /// checks, strip labels, error display and beam graphics, and finally repaints. Every resize,
    /// wall toggle and cell menu action calls it directly, without recomputing pre.
    /// </summary>
    private void updatePanel(bool majPlancher)
    {
        // Skipped while minimized, or when there is no calculation object.
        if (this.WindowState == FormWindowState.Minimized)
            return;
        if (pre == null)
            return;

        lGraphControl.Clear();
        panelStruct.SuspendLayout();

        // pre holds metres, and the drawing works in centimetres.
        double coffrageWidth = pre.width * 100;
        double coffrageHeight = pre.height * 100;

        double structWidth = pre.getWidthStruct;
        double structHeight = pre.getHeightStruct;

        // Pixels kept free on the left and top for the strip labels and buttons, and a smaller
        // margin on the right and bottom.
        int xBord = 55;
        int yBord = 55;
        int smallMarge = 15;

        int panelDimWidth = panelStruct.Width - xBord - smallMarge;
        int panelDimHeight = panelStruct.Height - yBord - smallMarge;

        double ratio;

        int xInit, yInit;


        // The drawing fits the tighter axis, and ratio is centimetres per pixel. With a usable
        // area of 800 by 500 px and a 1000 by 400 cm rectangle, 0.8 is not greater than 1.25, so
        // width governs: ratio 1.25, xInit 55, and yInit (250 - 160) + 55 = 145 to centre the
        // drawing vertically.
        if (panelDimWidth / coffrageWidth > panelDimHeight / coffrageHeight)
        {
            ratio = coffrageHeight / panelDimHeight;
            xInit = (int)(panelDimWidth / 2 - coffrageWidth / (ratio * 2)) + yBord;
            yInit = xBord;
        }
        else
        {
            ratio = coffrageWidth / panelDimWidth;
            xInit = yBord;
            yInit = (int)(panelDimHeight / 2 - coffrageHeight / (ratio * 2)) + xBord;
        }

        #region EditPens

        // The pens are shared statics, so the old ones are disposed before new ones sized to this
        // scale replace them.
        TaldaNor.Graph.PENS.DisposePens();

        // Line width shrinks as the scale coarsens: 2 / ratio, so ratio 1.25 gives 1.6 px.
        float widthPen = 1 / (0.5f * (float)ratio);

        TaldaNor.Graph.PENS.pMaille = new Pen(Brushes.Black, widthPen);
        TaldaNor.Graph.PENS.pPlancher = new Pen(Brushes.LightSteelBlue, widthPen * 2);
        TaldaNor.Graph.PENS.pAcces = new Pen(Brushes.PaleVioletRed, widthPen * 2);
        TaldaNor.Graph.PENS.pLiaison1 = new Pen(Brushes.Black, widthPen) { DashStyle = DashStyle.Dash };
        TaldaNor.Graph.PENS.pLiaison2 = new Pen(Brushes.Black, widthPen);
        TaldaNor.Graph.PENS.pMD = new Pen(Brushes.Red, widthPen);
        TaldaNor.Graph.PENS.pConsole = new Pen(Brushes.ForestGreen, widthPen);
        TaldaNor.Graph.PENS.pMoisePlancher = new Pen(Brushes.LightSteelBlue, widthPen);

        TaldaNor.Graph.PENS.Erreur = new Pen(Brushes.Red, widthPen * 2);

        #endregion

        // Error flags are cleared before the passes below, which set them again.
        configPlancher.reinitErreurPlancher();
        configPlancher.reinitErreurMoise();

        int yMaille = yInit;

        // Each cell gets its neighbours and a pixel rectangle from the running x and y. Its post
        // is placed at its top-left corner, and cells go into lGraphControl ahead of the posts
        // that follow them.
        for (int i = 0; i < heightRangeeList.Count; i++)
        {
            int xMaille = xInit;
            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[i][j];
                iMaille.tMaille = getMailleVoisine(i, j);
                iMaille.majGraph(xMaille, yMaille, (decimal)ratio);
                lGraphControl.Add(iMaille);

                InfoPoteau iPoteau = listInfoPoteau[i][j];
                iPoteau.majGraph(xMaille, yMaille, (decimal)ratio);
                lGraphControl.Add(iPoteau);

                // On the last row, the bottom post row (the extra post row) is placed along the
                // lower edge of the cells.
                if (heightRangeeList.Count.Equals(i + 1))
                {
                    InfoPoteau iPoteauBas = listInfoPoteau[listInfoPoteau.Count - 1][j];
                    iPoteauBas.majGraph(xMaille, yMaille + iMaille.Rectangle.Height, (decimal)ratio);
                    lGraphControl.Add(iPoteauBas);
                }

                // x advances by the cell's drawn width, so rounding is carried along the row
                // rather than recomputed per column.
                xMaille += iMaille.Rectangle.Width;

                // After the last column, the closing post of the row is placed and y moves down by
                // that row's height; on the last row the bottom-right corner post is placed as
                // well.
                if (widthRangeeList.Count.Equals(j + 1))
                {
                    InfoPoteau iPoteauBord = listInfoPoteau[i][listInfoPoteau[i].Count - 1];
                    iPoteauBord.majGraph(xMaille, yMaille, (decimal)ratio);
                    lGraphControl.Add(iPoteauBord);
                    if (heightRangeeList.Count.Equals(i + 1))
                    {
                        InfoPoteau iPoteauBasDroit = listInfoPoteau[listInfoPoteau.Count - 1][listInfoPoteau[i].Count - 1];
                        iPoteauBasDroit.majGraph(xMaille, yMaille + iMaille.Rectangle.Height, (decimal)ratio);
                        lGraphControl.Add(iPoteauBasDroit);
                    }

                    yMaille += iMaille.Rectangle.Height;
                }

            }
        }

        // The order is required: tower lists first, then posts, then a per-cell reset and auto
        // update, then the tower cells, which the floor passes and the frame pass read afterwards.
        majListTypeTour();
        majjPoteauMaille();
        majMaille();
        majMailleTourIsolee(majPlancher);
        // The full floor orientation passes run when asked, or when the grid size differs from the
        // snapshot taken in afficherPRE. Otherwise the automatic mode restores the orientation
        // captured before its grid was rebuilt.
        if (majPlancher || isNbMaillesDifferent())
        {
            configPlancher.setRotationPlancherCasParticulierLiaison();
            configPlancher.majRotationPlancher();
            configPlancher.majRotationPlancherLiaison();
            configPlancher.optimisationPlancherLiaison();
            configPlancher.verifFinalePlancher();
        }
        else if (pre.isAutoDim)
            setOldRotation();

        // Bottom and top entrance frames of every tower, set after orientation.
        majCadreEntree();

        // The moise check is stricter when lower liaisons are on or there are more than three
        // levels.
        configPlancher.reinitValidationRotationPlancher();
        configPlancher.verifSensPlancher();
        configPlancher.verifMoise(uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);

        // Fixed offsets: column labels at y 3, row labels at x 2.
        updateControlWidth(3);
        updateControlHeight(2);

        majLabelChargePlancher();
        majLabelBoutonErreur();

        // A floor parameter change applies to one refresh only.
        changementPlancher = false;

        #region Dessin rectangle des poutrelles

        Pen mPen;
        // The outline is drawn red when either edge check of pre fails.
        if (pre.isWidthRiveOK && pre.isHeightRiveOK)
            mPen = new Pen(Brushes.Black, widthPen);
        else
            mPen = new Pen(Brushes.Red, widthPen);

        // The outline rectangle is pre's size scaled to pixels and carries the four wall flags, so
        // the wall toggles show without recomputing pre.
        GCoffrage gcoffrage = new GCoffrage(xInit, yInit, (int)Math.Round(pre.width * 100 / ratio), (int)Math.Round(pre.height * 100 / ratio), mPen);

        gcoffrage.IsMurTop = omTecPRE.structure.isMurTop;
        gcoffrage.IsMurBottom = omTecPRE.structure.isMurBottom;
        gcoffrage.IsMurLeft = omTecPRE.structure.isMurLeft;
        gcoffrage.IsMurRight = omTecPRE.structure.isMurRight;

        lGraphControl.Add(gcoffrage);

        GPRE gPRE = new GPRE(xInit, yInit, (int)Math.Round(pre.width * 100 / ratio), (int)Math.Round(pre.height * 100 / ratio), mPen);
        lGraphControl.Add(gPRE);

        // addPP works with pre's metre lists, so it gets metres per pixel: 1.25 cm/px becomes
        // 0.0125.
        addPP(ratio / 100, xInit, yInit, (int)Math.Round(pre.height * 100 / ratio));

        #endregion

        panelStruct.ResumeLayout();

        // Refresh repaints at once through panelStruct_Paint, which draws lGraphControl.
        panelStruct.Refresh();
    }

    /// <summary>
    /// Runs the bottom and top entrance frame update on every tower of each kind found by
    /// majListTypeTour.
    /// </summary>
    private void majCadreEntree()
    {
        foreach (Tour4P t in listTour4P)
        {
            t.setCadreEntreeBas();
            t.setCadreEntreeHaut();
        }
        foreach (Tour6P t in listTour6P)
        {
            t.setCadreEntreeBas();
            t.setCadreEntreeHaut();
        }
        foreach (Tour9P t in listTour9P)
        {
            t.setCadreEntreeBas();
            t.setCadreEntreeHaut();
        }
    }

    /// <summary>
    /// Compares the current grid with the shape of the tabRotation snapshot. A 5 by 7 grid against
    /// a 5 by 6 snapshot returns true and forces the floor passes.
    /// </summary>
    private bool isNbMaillesDifferent()
    {
        return heightRangeeList.Count != tabRotation.GetLength(0) || widthRangeeList.Count != tabRotation.GetLength(1);
    }

    /// <summary>
    /// The label shows the combined message when both errors are present, otherwise the single one.
    /// The auto-config button appears with any error and hides when there is none.
    /// </summary>
    private void majLabelBoutonErreur()
    {
        if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
        {
            labelErreur.Visible = true;
            labelErreur.Text = maRM.GetString("ErreurMoisePlancher");
            btConfigAuto.Visible = true;
        }
        else if (configPlancher.isErreurMoise)
        {
            labelErreur.Visible = true;
            labelErreur.Text = maRM.GetString("ErreurMoise");
            btConfigAuto.Visible = true;
        }
        else if (configPlancher.isErreurPlancher)
        {
            labelErreur.Visible = true;
            labelErreur.Text = maRM.GetString("ErreurPlancher");
            btConfigAuto.Visible = true;
        }
        else
        {
            labelErreur.Visible = false;
            btConfigAuto.Visible = false;
        }
        // The button is kept just under the label and as wide as it, whether or not the label is
        // shown.
        btConfigAuto.Location = new Point(labelErreur.Left, labelErreur.Bottom + 5);
        btConfigAuto.Width = labelErreur.Width;
    }

    /// <summary>
    /// A 300 by 300 cm liaison cell anywhere in the grid lowers the shown distributed load from 200
    /// to 150 kg/m².
    /// </summary>
    private void majLabelChargePlancher()
    {
        if (isLiaison3X3())
            uC_Planchers1.labelCharge.Text = maRM.GetString("chargeRepartie") + " : 150 kg/m²";
        else
            uC_Planchers1.labelCharge.Text = maRM.GetString("chargeRepartie") + " : 200 kg/m²";
    }

    /// <summary>
    /// Stops at the first liaison cell measuring 300 by 300 cm.
    /// </summary>
    private bool isLiaison3X3()
    {
        for (int nbRow = 0; nbRow < heightRangeeList.Count; nbRow++)
        {
            for (int widthInt = 0; widthInt < widthRangeeList.Count; widthInt++)
            {
                InfoMaille iMaille = listInfoMaille[nbRow][widthInt];
                if (iMaille.isLiaison && iMaille.rHeight.cmDimension == 300 && iMaille.rWidth.cmDimension == 300)
                {
                    return true;
                }
            }
        }
        return false;
    }

    /// <summary>
    /// Clears every cell's validation, then, for each 300 by 300 cm liaison cell, applies the
    /// checkerboard orientation to the cell itself, its four diagonal neighbours, and the three
    /// cells beyond each diagonal. Each cell is given its grid coordinates so the orientation can
    /// depend on position. Null neighbour slots on the grid edge are skipped.
    /// </summary>
    private void setRotationPlancherCasParticulierLiaison()
    {
        suppValidationPlancher();
        for (int indexHeight = 0; indexHeight < heightRangeeList.Count; indexHeight++)
        {
            for (int indexWidth = 0; indexWidth < widthRangeeList.Count; indexWidth++)
            {
                InfoMaille iMaille1 = listInfoMaille[indexHeight][indexWidth];

                if (iMaille1.isLiaison && iMaille1.rHeight.cmDimension == 300 && iMaille1.rWidth.cmDimension == 300)
                {
                    #region Modif infoMaille damier (maille centrale)

                    iMaille1.setRotationPlancherDamier(indexHeight, indexWidth);

                    #endregion

                    #region Maille Top G

                    // Top-left diagonal, then its own top-left, top and left neighbours. The other
                    // three blocks mirror this toward top-right, bottom-right and bottom-left.
                    if (iMaille1.tMaille[0] != null)
                    {
                        InfoMaille iMaille2 = iMaille1.tMaille[0];
                        iMaille2.setRotationPlancherDamier(indexHeight - 1, indexWidth - 1);

                        if (iMaille2.tMaille[0] != null)
                        {
                            iMaille2.tMaille[0].setRotationPlancherDamier(indexHeight - 2, indexWidth - 2);
                        }
                        if (iMaille2.tMaille[1] != null)
                        {
                            iMaille2.tMaille[1].setRotationPlancherDamier(indexHeight - 2, indexWidth - 1);
                        }
                        if (iMaille2.tMaille[7] != null)
                        {
                            iMaille2.tMaille[7].setRotationPlancherDamier(indexHeight - 1, indexWidth - 2);
                        }

                    }
                    #endregion

                    #region Maille Top D

                    if (iMaille1.tMaille[2] != null)
                    {
                        InfoMaille iMaille2 = iMaille1.tMaille[2];
                        iMaille2.setRotationPlancherDamier(indexHeight - 1, indexWidth + 1);

                        if (iMaille2.tMaille[1] != null)
                        {
                            iMaille2.tMaille[1].setRotationPlancherDamier(indexHeight - 2, indexWidth + 1);
                        }
                        if (iMaille2.tMaille[2] != null)
                        {
                            iMaille2.tMaille[2].setRotationPlancherDamier(indexHeight - 2, indexWidth + 2);
                        }
                        if (iMaille2.tMaille[3] != null)
                        {
                            iMaille2.tMaille[3].setRotationPlancherDamier(indexHeight - 1, indexWidth + 2);
                        }
                    }
                    #endregion

                    #region Maille Bas D

                    if (iMaille1.tMaille[4] != null)
                    {
                        InfoMaille iMaille2 = iMaille1.tMaille[4];
                        iMaille2.setRotationPlancherDamier(indexHeight + 1, indexWidth + 1);

                        if (iMaille2.tMaille[3] != null)
                        {
                            iMaille2.tMaille[3].setRotationPlancherDamier(indexHeight + 1, indexWidth + 2);
                        }
                        if (iMaille2.tMaille[4] != null)
                        {
                            iMaille2.tMaille[4].setRotationPlancherDamier(indexHeight + 2, indexWidth + 2);
                        }
                        if (iMaille2.tMaille[5] != null)
                        {
                            iMaille2.tMaille[5].setRotationPlancherDamier(indexHeight + 2, indexWidth + 1);
                        }
                    }
                    #endregion

                    #region Maille Bas G

                    if (iMaille1.tMaille[6] != null)
                    {
                        InfoMaille iMaille2 = iMaille1.tMaille[6];
                        iMaille2.setRotationPlancherDamier(indexHeight + 1, indexWidth - 1);

                        if (iMaille2.tMaille[5] != null)
                        {
                            iMaille2.tMaille[5].setRotationPlancherDamier(indexHeight + 2, indexWidth - 1);
                        }
                        if (iMaille2.tMaille[6] != null)
                        {
                            iMaille2.tMaille[6].setRotationPlancherDamier(indexHeight + 2, indexWidth - 2);
                        }
                        if (iMaille2.tMaille[7] != null)
                        {
                            iMaille2.tMaille[7].setRotationPlancherDamier(indexHeight + 1, indexWidth - 2);
                        }
                    }
                    #endregion

                }
            }
        }
    }

    /// <summary>
    /// Marks every cell's orientation as not validated, so the next orientation pass may change it.
    /// </summary>
    private void suppValidationPlancher()
    {
        for (int indexHeight = 0; indexHeight < heightRangeeList.Count; indexHeight++)
        {
            for (int indexWidth = 0; indexWidth < widthRangeeList.Count; indexWidth++)
            {
                InfoMaille iMaille1 = listInfoMaille[indexHeight][indexWidth];
                iMaille1.isRotationPlancherValidée = false;
            }
        }
    }

    /// <summary>
    /// For each liaison cell, it tries to flip the floor direction to match the neighbouring cells
    /// when the load check allows. A wider-than-tall cell is only ever unrotated, and a
    /// taller-than-wide one only ever rotated. Square cells are left alone.
    /// </summary>
    private void optimisationPlancherLiaison()
    {
        for (int i = 0; i < listInfoMaille.Count; i++)
        {
            for (int j = 0; j < listInfoMaille[i].Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[i][j];
                if (iMaille.isLiaison)
                {
                    #region horizontal

                    if (iMaille.rWidth.cmDimension > iMaille.rHeight.cmDimension)
                    {
                        // Only a rotated wide cell is considered, and it is left as is when a
                        // tower cell to its left or right is unrotated.
                        if (iMaille.isRotationPlancher)
                        {
                            if ((InfoMaille.MailleIsTec(iMaille.tMaille[7]) && iMaille.tMaille[7].isRotationPlancher == false)
                               || (InfoMaille.MailleIsTec(iMaille.tMaille[3]) && iMaille.tMaille[3].isRotationPlancher == false))
                                continue;

                            // It unrotates when both side neighbours are liaison cells that pass
                            // the load check, or when only one side is liaison and that side
                            // passes.
                            if ((InfoMaille.MailleIsLiaison(iMaille.tMaille[7])
                                &&
                                (isChargeValide(iMaille, iMaille.tMaille[7], false)))
                               && (InfoMaille.MailleIsLiaison(iMaille.tMaille[3])
                                &&
                                (isChargeValide(iMaille, iMaille.tMaille[3], false))))
                            {
                                iMaille.isRotationPlancher = false;
                                iMaille.majGraphPlancher();
                            }
                            else if (InfoMaille.MailleIsNotLiaison(iMaille.tMaille[7])
                                && InfoMaille.MailleIsLiaison(iMaille.tMaille[3])
                                && (isChargeValide(iMaille, iMaille.tMaille[3], false)))
                            {
                                iMaille.isRotationPlancher = false;
                                iMaille.majGraphPlancher();
                            }
                            else if (InfoMaille.MailleIsNotLiaison(iMaille.tMaille[3])
                                && InfoMaille.MailleIsLiaison(iMaille.tMaille[7])
                                && (isChargeValide(iMaille, iMaille.tMaille[7], false)))
                            {
                                iMaille.isRotationPlancher = false;
                                iMaille.majGraphPlancher();
                            }
                        }

                    }
                    #endregion
                    #region vertical

                    else if (iMaille.rWidth.cmDimension < iMaille.rHeight.cmDimension)
                    {
                        // Only an unrotated tall cell is considered, and only when a tower cell
                        // above or below it is rotated.
                        if (!iMaille.isRotationPlancher)
                        {
                            if (((InfoMaille.MailleIsTec(iMaille.tMaille[1]) && iMaille.tMaille[1].isRotationPlancher == true)
                               || (InfoMaille.MailleIsTec(iMaille.tMaille[5]) && iMaille.tMaille[5].isRotationPlancher == true)))
                            {
                                // It then rotates when both vertical neighbours are liaison cells
                                // that pass the load check, or when only one of them is liaison
                                // and it passes.
                                if (InfoMaille.MailleIsLiaison(iMaille.tMaille[1]) && (isChargeValide(iMaille, iMaille.tMaille[1], true))
                                       && InfoMaille.MailleIsLiaison(iMaille.tMaille[5])
                                       && (isChargeValide(iMaille, iMaille.tMaille[5], true)))
                                {
                                    iMaille.isRotationPlancher = true;
                                    iMaille.majGraphPlancher();
                                }
                                else if (InfoMaille.MailleIsNotLiaison(iMaille.tMaille[1])
                                    && InfoMaille.MailleIsLiaison(iMaille.tMaille[5])
                                    && isChargeValide(iMaille, iMaille.tMaille[5], true))
                                {
                                    iMaille.isRotationPlancher = true;
                                    iMaille.majGraphPlancher();
                                }
                                else if (InfoMaille.MailleIsNotLiaison(iMaille.tMaille[5])
                                    && InfoMaille.MailleIsLiaison(iMaille.tMaille[1])
                                    && (isChargeValide(iMaille, iMaille.tMaille[1], true)))
                                {
                                    iMaille.isRotationPlancher = true;
                                    iMaille.majGraphPlancher();
                                }
                            }
                        }
                    }
                    #endregion
                }
            }
        }
    }

    /// <summary>
    /// Tells whether a liaison cell may take the orientation checked against a neighbour. It
    /// depends on the cell's sizes and whether the neighbour is rotated. Sums of two sizes are
    /// halved in integer arithmetic before the threshold tests.
    /// </summary>
    private bool isChargeValide(InfoMaille iMaille, InfoMaille mailleVoisine, bool maillesVerticales)
    {
        ///
        /// ISR-54 et 80
        /// 
        if (maillesVerticales)
        {
            float widthMailleCourante = iMaille.rWidth.cmDimension;
            float heightTot;
            if (mailleVoisine.isRotationPlancher)
            {
                // With a rotated neighbour, the average of the two heights is tested: a 300 wide
                // cell with heights 300 and 100 averages 200, which is at least 150, so it fails;
                // a 250 wide cell fails from an average of 250.
                heightTot = (iMaille.rHeight.cmDimension + mailleVoisine.rHeight.cmDimension) / 2;

                if ((widthMailleCourante == 250 && heightTot >= 250) || (widthMailleCourante == 300 && heightTot >= 150))
                    return false;
                else
                    return true;
            }
            else
            {
                float heightMailleCourante = iMaille.rHeight.cmDimension;
                // With an unrotated neighbour, only a 300 by 300 cell fails.
                if (widthMailleCourante == 300 && heightMailleCourante == 300)
                    return false;
                else
                    return true;
            }
        }
        else
        {
            if (maillesVerticales == false)
            {
                float heightMailleCourante = iMaille.rHeight.cmDimension;
                float widthTot;
                if (mailleVoisine.isRotationPlancher)
                {
                    // In the horizontal case a rotated neighbour fails only a 300 by 300 cell.
                    widthTot = iMaille.rWidth.cmDimension;
                    if (heightMailleCourante == 300 && widthTot == 300)
                        return false;
                    else
                        return true;
                }
                else
                {
                    // With an unrotated neighbour, the widths are averaged and tested against the
                    // cell's height: a 250 high cell fails from 250, and a 300 high cell from 150.
                    // Heights 300 and widths 100 and 150 give 125, which passes.
                    widthTot = (iMaille.rWidth.cmDimension + mailleVoisine.rWidth.cmDimension) / 2;
                    if ((heightMailleCourante == 250 && widthTot >= 250) || (heightMailleCourante == 300 && widthTot >= 150))
                        return false;
                    else
                        return true;

                }
            }
        }
        return false;
    }

    /// <summary>
    /// Sets the floor direction of every cell that is not a liaison cell: rotated by default, with
    /// tower-cell rules and extension-row rules that can switch it off. The graphic of each cell is
    /// refreshed as it is set.
    /// </summary>
    private void majRotationPlancher()
    {
        for (int indexHeight = 0; indexHeight < heightRangeeList.Count; indexHeight++)
        {
            for (int indexWidth = 0; indexWidth < widthRangeeList.Count; indexWidth++)
            {
                InfoMaille iMaille1 = listInfoMaille[indexHeight][indexWidth];
                if (!iMaille1.isLiaison)
                {
                    bool isRotationPlancher = true;
                    if (iMaille1.isTec)
                    {
                        // On a tower cell, a bottom entrance on the top or bottom side forces
                        // unrotated, and one on the left or right forces rotated. These two tests
                        // come first and override the neighbour rules below.
                        if (iMaille1.iSideTop.IsEntreeBas || iMaille1.iSideBottom.IsEntreeBas)
                            isRotationPlancher = false;
                        else if (iMaille1.iSideLeft.IsEntreeBas || iMaille1.iSideRight.IsEntreeBas)
                            isRotationPlancher = true;
                        else if (InfoMaille.MailleIsTec(iMaille1.tMaille[0])
                            && InfoMaille.MailleIsTec(iMaille1.tMaille[1])
                            && InfoMaille.MailleIsTec(iMaille1.tMaille[7])
                            && InfoMaille.MailleIsNotTec(iMaille1.tMaille[3])
                            )
                        {
                            // Tower cells at top-left, top and left with no tower cell to the
                            // right: unrotated.
                            isRotationPlancher = false;
                        }
                        else if (iMaille1.rWidth.cmDimension == 100
                            && iMaille1.rHeight.cmDimension == 150
                            && InfoMaille.MailleIsNotTec(iMaille1.tMaille[7])
                            && !(iMaille1.tMaille[3] != null && iMaille1.tMaille[3].IsMDLeft)
                            )
                        {
                            // A 100 wide by 150 high cell with no tower cell to its left, unless
                            // the right neighbour has a diagonal on its left side: unrotated.
                            isRotationPlancher = false;
                        }
                        else if (iMaille1.tMaille[1] != null && iMaille1.tMaille[1].IsMDBottom)
                        {
                            // A cell under a neighbour whose bottom side carries a diagonal is
                            // unrotated.
                            isRotationPlancher = false;
                        }

                    }
                    else if (iMaille1.isLiaison)
                    {
                        if (iMaille1.rWidth.isExtension)
                        {
                            isRotationPlancher = true;
                        }
                        else if (iMaille1.rWidth.cmDimension < iMaille1.rHeight.cmDimension)
                        {
                            if ((iMaille1.tMaille[1] != null && iMaille1.tMaille[1].isTec && iMaille1.tMaille[1].isRotationPlancher)
                                || (iMaille1.tMaille[5] != null && iMaille1.tMaille[5].isTec && iMaille1.tMaille[5].isRotationPlancher))
                            {
                                isRotationPlancher = false;
                            }
                            else
                            {
                                isRotationPlancher = true;
                            }
                        }
                        else
                        {
                            if ((iMaille1.tMaille[3] != null && iMaille1.tMaille[3].isTec && !iMaille1.tMaille[3].isRotationPlancher)
                                || (iMaille1.tMaille[7] != null && iMaille1.tMaille[7].isTec && !iMaille1.tMaille[7].isRotationPlancher))
                            {
                                isRotationPlancher = true;
                            }
                            else
                            {
                                isRotationPlancher = false;
                            }
                        }
                    }
                    else if (iMaille1.isExtension)
                    {
                        // An extension cell in an extension row is unrotated; in an extension
                        // column it keeps the default.
                        if (iMaille1.rHeight.isExtension)
                            isRotationPlancher = false;

                    }

                    iMaille1.isRotationPlancher = isRotationPlancher;
                    iMaille1.majGraphPlancher();
                }
            }
        }
    }

    /// <summary>
    /// Groups liaison cells into 4-connected blocks and orients each block. Nothing runs when the
    /// grid has no liaison cell.
    /// </summary>
    private void majRotationPlancherLiaison()
    {
        // Trouver toutes les listes de cases adjacentes
        List<List<InfoMaille>> groupesMaillesAdjacentes = findAdjacentGroups();

        if (groupesMaillesAdjacentes.Count > 0)
        {
            majRotationPlancherLiaison(groupesMaillesAdjacentes);
        }

    }

    /// <summary>
    /// Per block, cells are first fixed from their tower neighbours. The rest then take the
    /// opposite orientation of an already fixed liaison neighbour, which yields a checkerboard
    /// across the block.
    /// </summary>
    private void majRotationPlancherLiaison(List<List<InfoMaille>> listeListesMaillesAdjacentes)
    {


        foreach (List<InfoMaille> maillesAdjacentes in listeListesMaillesAdjacentes)
        {
            List<InfoMaille> listeColoree = new List<InfoMaille>();
            List<InfoMaille> listeNonTraitées = new List<InfoMaille>();
            #region Récupérer les maille traité et non traité

            // A 300 by 300 cell keeps its orientation and counts as fixed. An unrotated tower cell
            // on the left or right makes a cell rotated, and a rotated tower cell above or below
            // makes it unrotated. Any other cell waits.
            foreach (InfoMaille iMaille in maillesAdjacentes)
            {
                if (iMaille.rHeight.cmDimension == 300 && iMaille.rWidth.cmDimension == 300)
                {
                    listeColoree.Add(iMaille);
                    iMaille.majGraphPlancher();
                }
                else if (InfoMaille.MailleIsTec(iMaille.tMaille[7])
                    && iMaille.tMaille[7].isRotationPlancher == false)
                {
                    iMaille.isRotationPlancher = true;
                    listeColoree.Add(iMaille);
                    iMaille.majGraphPlancher();
                }
                else if (InfoMaille.MailleIsTec(iMaille.tMaille[3])
                    && iMaille.tMaille[3].isRotationPlancher == false)
                {
                    iMaille.isRotationPlancher = true;
                    listeColoree.Add(iMaille);
                    iMaille.majGraphPlancher();
                }
                else if (InfoMaille.MailleIsTec(iMaille.tMaille[1])
                    && iMaille.tMaille[1].isRotationPlancher == true)
                {
                    iMaille.isRotationPlancher = false;
                    listeColoree.Add(iMaille);
                    iMaille.majGraphPlancher();
                }
                else if (InfoMaille.MailleIsTec(iMaille.tMaille[5])
                    && iMaille.tMaille[5].isRotationPlancher == true)
                {
                    iMaille.isRotationPlancher = false;
                    listeColoree.Add(iMaille);
                    iMaille.majGraphPlancher();
                }
                else
                {
                    listeNonTraitées.Add(iMaille);
                }
            }
            #endregion

            // When nothing in the block is fixed, its first cell is set rotated to seed the
            // propagation.
            if (listeColoree.Count == 0)
            {
                maillesAdjacentes[0].isRotationPlancher = true;
                listeColoree.Add(maillesAdjacentes[0]);
                listeNonTraitées.Remove(maillesAdjacentes[0]);
            }

            int i = 0;
            // Cycles over the waiting cells until each has a fixed liaison neighbour, checking
            // left, right, top and bottom in that order. Blocks are 4-connected and hold at least
            // one fixed cell, so some waiting cell always touches the fixed set and the loop ends.
            while (listeNonTraitées.Count > 0)
            {
                InfoMaille verif = listeNonTraitées[i];
                if (InfoMaille.MailleIsLiaison(verif.tMaille[7])
                    && listeColoree.Contains(verif.tMaille[7]))
                {
                    // Each cell takes the opposite of its neighbour: in a row of three where the
                    // first is rotated, the second becomes unrotated and the third rotated.
                    verif.isRotationPlancher = !((InfoMaille)verif.tMaille[7]).isRotationPlancher;
                    listeColoree.Add(verif);
                    listeNonTraitées.Remove(verif);
                    verif.majGraphPlancher();
                }
                else if (InfoMaille.MailleIsLiaison(verif.tMaille[3])
                    && listeColoree.Contains(verif.tMaille[3]))
                {
                    ///
                    /// ISR-54 et 80

                    verif.isRotationPlancher = !((InfoMaille)verif.tMaille[3]).isRotationPlancher;
                    listeColoree.Add(verif);
                    listeNonTraitées.Remove(verif);
                    verif.majGraphPlancher();
                }
                else if (InfoMaille.MailleIsLiaison(verif.tMaille[1])
                    && listeColoree.Contains(verif.tMaille[1]))
                {
                    verif.isRotationPlancher = !((InfoMaille)verif.tMaille[1]).isRotationPlancher;
                    listeColoree.Add(verif);
                    listeNonTraitées.Remove(verif);
                    verif.majGraphPlancher();
                }
                else if (InfoMaille.MailleIsLiaison(verif.tMaille[5])
                    && listeColoree.Contains(verif.tMaille[5]))
                {
                    verif.isRotationPlancher = !((InfoMaille)verif.tMaille[5]).isRotationPlancher;
                    listeColoree.Add(verif);
                    listeNonTraitées.Remove(verif);
                    verif.majGraphPlancher();
                }
                // The index wraps to 0 once it passes the end of the shrinking list.
                i++;
                if (i >= listeNonTraitées.Count)
                    i = 0;
            }

        }

    }

    /// <summary>
    /// Finds and explores all groups of adjacent liaison cells.
    /// Each group is represented as a list of cells.
    /// </summary>
    /// <returns>A list of groups, where each group is a list of adjacent cells.</returns>
    private List<List<InfoMaille>> findAdjacentGroups()
    {
        bool[,] visited = new bool[heightRangeeList.Count, widthRangeeList.Count];

        List<List<InfoMaille>> adjacentGroups = new List<List<InfoMaille>>();

        // Directions vectors for 4 possible moves (up, down, left, right)
        int[] dr = { -1, 1, 0, 0 };
        int[] dc = { 0, 0, -1, 1 };

        for (int i = 0; i < heightRangeeList.Count; i++)
        {
            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                if (listInfoMaille[i][j].isLiaison && !visited[i, j])
                {
                    List<InfoMaille> group = new List<InfoMaille>();
                    exploreGroup(i, j, visited, dr, dc, group);
                    adjacentGroups.Add(group);
                }
            }
        }

        return adjacentGroups;
    }

    /// <summary>
    /// Breadth-first walk from one liaison cell, adding every 4-connected liaison cell to group.
    /// </summary>
    private void exploreGroup(int row, int col, bool[,] visited, int[] dr, int[] dc, List<InfoMaille> group)
    {
        int numRows = heightRangeeList.Count;
        int numCols = widthRangeeList.Count;
        Queue<(int, int)> queue = new Queue<(int, int)>();

        // Start exploring with the initial cell
        queue.Enqueue((row, col));
        // Cells are marked visited when queued, not when dequeued, so no cell can be queued twice
        // and each belongs to exactly one group.
        visited[row, col] = true;

        while (queue.Count > 0)
        {
            var (r, c) = queue.Dequeue();
            group.Add(listInfoMaille[r][c]);

            // Explore the 4 adjacent cells
            for (int i = 0; i < 4; i++)
            {
                int newRow = r + dr[i];
                int newCol = c + dc[i];

                // Check boundaries and whether the neighbor is a liaison and is unvisited
                if (newRow >= 0 && newRow < numRows && newCol >= 0 && newCol < numCols
                    && !visited[newRow, newCol] && listInfoMaille[newRow][newCol].isLiaison)
                {
                    queue.Enqueue((newRow, newCol));
                    visited[newRow, newCol] = true;
                }
            }
        }
    }

    /// <summary>
    /// Adds one beam graphic per column boundary for each primary beam in pre.listPP. Length comes
    /// from the beam's set dimension, or from the spans it covers plus overhang, and position
    /// depends on whether it is the first, last or an inner beam. ratio here is metres per pixel,
    /// matching the metre dimensions of pre.
    /// </summary>
    private void addPP(double ratio, int xInit, int yInit, int heightCoffrage)
    {
        ListMailleCalcul width = pre.listWidth;
        ListMailleCalcul height = pre.listHeight;

        var pp = pre.listPP;

        bool isAlternate = false;

        // Strip walk in pre.listHeight, starting just inside the last edge strip and moving down
        // the list as beams are consumed.
        int hI = height.Count - 2;
        // Inner beams start below the top edge strip, whose size is taken from the first list
        // entry.
        int yMaille = yInit + (int)Math.Round(height[0].Dim / ratio);

        // Beams are taken from last to first, with the last one drawn at the top.
        for (int ppI = pre.listPP.Count - 1; ppI >= 0; ppI--)
        {
            // Récupère la pp
            Poutrelle poutrelle = pre.listPP[ppI];

            // Calcul de l'offset de décalage.
            int nbApp = poutrelle.getNbApp();

            double lMaille = 0;

            // A beam resting on nbApp supports spans nbApp-1 strips. Their sizes are summed in
            // metres, and hI moves past them.
            for (int d = 0; d < nbApp - 1; d++)
            {
                lMaille += height[hI].Dim;
                hI--;
            }

            int lGMaille = (int)Math.Round(lMaille / ratio);

            int lM = 0;
            if (poutrelle.DPoutrelle != null)
            {
                // A beam with a set dimension is drawn at that length.
                lM = (int)Math.Round(poutrelle.DPoutrelle.Dimension / ratio);
            }
            else
            {
                // Without one, it overhangs the spanned strips by 0.2 m in total. With 0.0125 m/px
                // and a 3 m span, that is 240 + 16 = 256 px.
                lM = lGMaille + (int)(0.2 / ratio);

                // The first and last beams also extend across their edge strip, less 0.1 m.
                if (poutrelle == pre.listPP.First())
                {
                    int EP = (int)(height[0].Dim / ratio) - (int)(0.1 / ratio);
                    lM += EP;
                }
                if (poutrelle == pre.listPP.Last())
                {
                    int EP = (int)(height[height.Count - 1].Dim / ratio) - (int)(0.1 / ratio);
                    lM += EP;
                }
            }

            // Half the overhang goes on each side: (256 - 240) / 2 = 8 px above the span.
            int offset = (lM - lGMaille) / 2;

            // Calcul de la largeur
            int widthPP = (int)Math.Round(poutrelle.TypePoutrelle.Largeur / 100d / ratio);
            // The first beam copy sits at the end of the first width strip.
            int xMaille = xInit + (int)Math.Round(width[0].Dim / ratio);

            #region test poutrelle rectangulaire
            bool isRectangle = false;
            // Only a single beam over three height strips, set longer than their total, counts as
            // one rectangle running past both edges.
            if (pre.listPP.Count == 1 && pre.listHeight.Count == 3 && pre.listPP[0].DPoutrelle != null)
            {
                if (pre.listPP[0].DPoutrelle.Dimension > pre.listHeight[0].Dim + pre.listHeight[1].Dim + pre.listHeight[2].Dim)
                    isRectangle = true;
            }

            #endregion

            // One copy per column boundary from the first inner one onward, so a grid of five
            // columns gets four copies per beam.
            for (int n = 1; n < width.Count; n++)
            {
                int wMaille = (int)Math.Round(width[n].Dim / ratio);

                int inX = xMaille;

                // Every other beam is shifted left by its own width, so neighbouring beams are
                // drawn side by side.
                if (isAlternate)
                {
                    inX -= widthPP;
                }

                // Equal to updatePanel's pen width, since 1 / (50 * r / 100) = 2 / r.
                float penWidth = 1 / (50f * (float)ratio);

                Pen penRouge = new Pen(Color.Purple, penWidth);

                // Purple by default; red for a beam without a set dimension or drawn as one
                // rectangle; burlywood for the beam pre reports as PP_Max.
                if (poutrelle.DPoutrelle == null || isRectangle)
                {
                    penRouge.Color = Color.Red;
                }
                else if (poutrelle == pre.PP_Max)
                {
                    penRouge.Color = Color.BurlyWood;
                }
                GPoutrelle2 pPrimaire;


                if (isRectangle)
                {
                    // The rectangle case centres the beam on the three strips, with half of the
                    // excess above the outline.
                    double H = (pre.listPP[0].DPoutrelle.Dimension - (pre.listHeight[0].Dim + pre.listHeight[1].Dim + pre.listHeight[2].Dim)) / ratio / 2;
                    pPrimaire = new GPoutrelle2(inX, yInit - (int)H, widthPP, lM, penRouge);
                }
                else if (ppI == pre.listPP.Count - 1) //Last
                {
                    // The last beam in the list is drawn from the top of the outline.
                    pPrimaire = new GPoutrelle2(inX, yInit, widthPP, lM, penRouge);

                }
                else if (ppI == 0) //First
                {

                    // The first beam in the list is drawn up from the bottom edge of the outline.
                    pPrimaire = new GPoutrelle2(inX, yInit + heightCoffrage - lM, widthPP, lM, penRouge);
                }
                else
                {
                    // An inner beam starts at the running y, raised by half its overhang.
                    pPrimaire = new GPoutrelle2(inX, yMaille - offset, widthPP, lM, penRouge);
                }
                lGraphControl.Add(pPrimaire);

                xMaille += wMaille;
            }

            // The running y moves down by the spanned strips only, not by the overhang.
            yMaille += lGMaille;
            isAlternate = !isAlternate;

        }
    }

    #region Maille

    /// <summary>
    /// Positions the column labels and buttons from the first row's cell rectangles, so updatePanel
    /// must have placed the cells first.
    /// </summary>
    private void updateControlWidth(int y)
    {
        for (int i = 0; i < widthRangeeList.Count; i++)
        {
            if (listInfoMaille.Count > 0)
            {
                // Labels are centred over their column.
                Rectangle rect = listInfoMaille[0][i].Rectangle;
                int pLabel = rect.Left + (rect.Width / 2);
                widthRangeeList[i].labelRangee.Left = pLabel - (widthRangeeList[i].labelRangee.Width / 2);
                // Only the outer columns are edge strips, and they never show a remove button; in
                // automatic mode no column shows one.
                widthRangeeList[i].isRive = i > 0 && i < widthRangeeList.Count - 1 ? false : true;
                widthRangeeList[i].pbLess.Visible = pre.isAutoDim == false && i > 0 && i < widthRangeeList.Count - 1;

                // Add-button i-1 is placed on the left edge of column i and hidden in automatic
                // mode.
                if (i > 0)
                {
                    widthPbMore[i - 1].Location = new Point(rect.Left - (widthPbMore[i - 1].Width / 2), y);
                    widthPbMore[i - 1].Visible = !pre.isAutoDim;
                }

            }
        }
    }

    /// <summary>
    /// Same as updateControlWidth for rows, using the first column's cells and a fixed x.
    /// </summary>
    private void updateControlHeight(int x)
    {
        for (int i = 0; i < heightRangeeList.Count; i++)
        {
            if (listInfoMaille[0].Count > 0)
            {
                Rectangle rect = listInfoMaille[i][0].Rectangle;
                int pLabel = rect.Top + (rect.Height / 2);
                heightRangeeList[i].labelRangee.Top = pLabel - (heightRangeeList[i].labelRangee.Height / 2);
                heightRangeeList[i].isRive = i > 0 && i < heightRangeeList.Count - 1 ? false : true;
                heightRangeeList[i].pbLess.Visible = pre.isAutoDim == false && i > 0 && i < heightRangeeList.Count - 1;

                if (i > 0)
                {
                    // Add-button i-1 is placed on the top edge of row i.
                    heightPbMore[i - 1].Location = new Point(x, rect.Top - (heightPbMore[i - 1].Height / 2));
                    heightPbMore[i - 1].Visible = !pre.isAutoDim;
                }

            }
        }
    }

    #region Height

    /// <summary>
    /// Appends a row strip at the end.
    /// </summary>
    private void addHeightControls(int value)
    {
        addHeightControls(heightRangeeList.Count, value);
    }

    /// <summary>
    /// Inserts a row strip and its label. From the second strip on, it also adds one add-button at
    /// the end of the list, giving n-1 buttons for n rows; button positions are assigned later by
    /// index.
    /// </summary>
    private void addHeightControls(int index, int value)
    {
        // Label
        insertHeightLabelMaille(index, value);

        if (index > 0)
        {
            // pictureBoxMore : n rangées => n+1 pictureBoxMore
            insertHeightPbMore(heightPbMore.Count);
        }
    }

    /// <summary>
    /// Inserts a cell row at pos with one new cell per existing column, built from that column's
    /// strip and the row's strip. Both strips must already be in their lists.
    /// </summary>
    private void insertHeightControlMaille(int pos)
    {
        try
        {
            // Ajout rangée de maille dans list<List<>> au rang pos
            listInfoMaille.Insert(pos, new List<InfoMaille>());

            for (int i = 0, j = widthRangeeList.Count; i < j; i++)
            {
                InfoRangee iWitdh = widthRangeeList[i];
                InfoRangee iHeight = heightRangeeList[pos];

                InfoMaille iMaille = new InfoMaille(iWitdh, iHeight, omTecPRE, 0, 0);
                listInfoMaille[pos].Add(iMaille);
            }
        }
        catch (Exception ex)
        {
            throw ex;
        }
    }

    /// <summary>
    /// Inserts a post row at pos holding columns+1 posts, or none while no column exists yet.
    /// </summary>
    private void insertHeightControlPoteau(int pos)
    {
        try
        {
            // Ajout rangée de poteau dans list<List<>> au rang pos
            listInfoPoteau.Insert(pos, new List<InfoPoteau>());

            // nb colonne poteau
            int j = 0;

            if (widthRangeeList.Count > 0)
            {
                j = widthRangeeList.Count + 1;
            }

            for (int i = 0; i < j; i++)
            {
                InfoPoteau iPoteau = new InfoPoteau(0);
                listInfoPoteau[pos].Add(iPoteau);
            }


        }
        catch (Exception ex)
        {
            throw ex;
        }
    }

    // add Height
    private void insertHeightLabelMaille(int index, int value)
    {
        // The new strip starts with both flags false. Its label opens the size menu, and its
        // remove button is a child of the label.
        InfoRangee iRangee = new InfoRangee(value, false, false);

        Control label = iRangee.createLabelRangee(false);
        label.Click += labelMailleHeight_Click;
        heightRangeeList.Insert(index, iRangee);
        this.panelStruct.Controls.Add(label);

        // pictureBoxLess
        Control pbLess = iStructureTec.createPictureBoxLess(iRangee);
        // The remove handler finds its strip again through the button's Tag.
        pbLess.Click += bt_lessPanelHeight_Click;
        label.Controls.Add(pbLess);

        if (index > 0 && index < heightRangeeList.Count - 1)
        {
            InfoRangee iRangeeMore = heightRangeeList[index - 1];
            InfoRangee iRangeeLess = heightRangeeList[index + 1];
        }
    }

    /// <summary>
    /// The button gets a handler, is stored at index and is added to the drawing panel;
    /// updateControlHeight later places it.
    /// </summary>
    private void insertHeightPbMore(int index)
    {
        Control pictureBoxMore = iStructureTec.createPictureBoxMore();

        pictureBoxMore.Click += bt_morePanelHeight_Click;
        heightPbMore.Insert(index, pictureBoxMore);
        this.panelStruct.Controls.Add(pictureBoxMore);
    }

    /// <summary>
    /// Removing a row is refused with a message when it would cut a tower or extension cell off
    /// from its liaison.
    /// </summary>
    private void verifiedRmHeightControls(int index)
    {
        if (isAttLiaisonHeight(index))
        {
            showMsgIsLiaison();
            return;
        }
        rmHeightControls(index);
    }

    /// <summary>
    /// True when a tower or extension cell in the row has a liaison on one vertical side and
    /// nothing structural on the other.
    /// </summary>
    private bool isAttLiaisonHeight(int index)
    {
        bool isAttLiaison = false;

        for (int j = 0; j < widthRangeeList.Count; j++)
        {
            InfoMaille iMaille = listInfoMaille[index][j];

            if (((iMaille.isTec) || (iMaille.isExtension)))
            {
                bool isExtLiaison = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[5]);
                bool isLiaisonExt = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[1]);

                if (isExtLiaison || isLiaisonExt)
                {
                    isAttLiaison = true;
                    break;
                }
            }
        }
        return isAttLiaison;
    }

    /// <summary>
    /// True when no tower cell in the row touches a liaison cell directly above or below. The first
    /// and last rows only check their inner side.
    /// </summary>
    private bool isAttNotLiaisonHeight(int index)
    {
        bool isAttLiaison = false;

        for (int j = 0; j < widthRangeeList.Count; j++)
        {
            bool isTec = (listInfoMaille[index][j].isTec);
            bool isLiaisonTop = (index != 0) && listInfoMaille[index - 1][j].isLiaison;
            bool isBottomLiaison = (index != heightRangeeList.Count - 1) && listInfoMaille[index + 1][j].isLiaison;

            if ((isTec) && (isLiaisonTop || isBottomLiaison))
            {
                isAttLiaison = true;
                break;
            }
        }
        return !isAttLiaison;
    }

    /// <summary>
    /// True when at least one cell in the row may become a liaison, by kind and by size.
    /// </summary>
    private bool isLiaisonPossibleHeight(int index)
    {
        bool isLiaison = false;
        for (int j = 0; j < widthRangeeList.Count; j++)
        {

            if ((listInfoMaille[index][j].isLiaisonPossible()) && (listInfoMaille[index][j].isLiaisonDimensionPossible()))
            {
                isLiaison = true;
                break;
            }
        }
        return isLiaison;
    }

    /// <summary>
    /// Removes one row: its strip and label, one add-button, its cell row, and the post row at the
    /// same index (the post row along its top edge), then recomputes with the floor passes.
    /// </summary>
    private void rmHeightControls(int index)
    {
        // Liste gobal
        InfoRangee iRangee = heightRangeeList[index];
        iRangee.rmControlRangee();
        heightRangeeList.Remove(iRangee);

        // PictureBox
        Control pb = heightPbMore.Last();
        // The last add-button goes, since buttons carry no row and are placed by index.
        this.panelStruct.Controls.Remove(pb);
        heightPbMore.Remove(pb);
        pb.Dispose();

        // Liste GMaille
        List<InfoMaille> lGMaille = listInfoMaille[index];
        lGMaille.Clear();
        listInfoMaille.Remove(lGMaille);

        // Liste poteau
        List<InfoPoteau> liPoteau = listInfoPoteau[index];
        liPoteau.Clear();
        listInfoPoteau.Remove(liPoteau);

        // majGraphique
        afficherPRE(true);
    }

    /// <summary>
    /// True when the row holds at least one tower cell; used to choose the size range of the strip
    /// menu.
    /// </summary>
    private bool isTecHeight(int index)
    {
        bool isTec = false;
        for (int j = 0; j < widthRangeeList.Count; j++)
        {
            if (listInfoMaille[index][j].isTec)
            {
                isTec = true;
                break;
            }
        }
        return isTec;
    }

    /// <summary>
    /// True when the row holds at least one liaison cell; a row with none gets the free size entry
    /// in the strip menu.
    /// </summary>
    private bool isLiaisonHeight(int index)
    {
        bool isLiaison = false;
        for (int j = 0; j < widthRangeeList.Count; j++)
        {
            if (listInfoMaille[index][j].isLiaison)
            {
                isLiaison = true;
                break;
            }
        }
        return isLiaison;
    }
    #endregion

    #region Width

    /// <summary>
    /// Appends a column strip at the end.
    /// </summary>
    private void addWidthControls(int value)
    {
        addWidthControls(widthRangeeList.Count, value);
    }

    /// <summary>
    /// Column version of addHeightControls: n columns end up with n-1 add-buttons.
    /// </summary>
    private void addWidthControls(int index, int value)
    {
        // Label
        insertWidthLabelMaille(index, value);

        if (index > 0)
        {
            // pictureBoxMore : n rangées => n+1 pictureBoxMore
            insertWidthPbMore(widthPbMore.Count);
        }
    }

    /// <summary>
    /// Inserts a new cell at pos in every existing row, built from that column's strip and each
    /// row's strip.
    /// </summary>
    private void insertWidthControlMaille(int pos)
    {
        try
        {
            // Ajout rangée de maille dans list<List<>> au rang pos

            for (int i = heightRangeeList.Count, j = 0; j < i; j++)
            {
                InfoRangee iWitdh = widthRangeeList[pos];
                InfoRangee iHeight = heightRangeeList[j];

                InfoMaille iMaille = new InfoMaille(iWitdh, iHeight, omTecPRE, 0, 0);
                listInfoMaille[j].Insert(pos, iMaille);
            }
        }
        catch (Exception ex)
        {
            throw ex;
        }
    }

    /// <summary>
    /// Inserts a post at pos in rows+1 post rows, or in none while no row exists yet.
    /// </summary>
    private void insertWidthControlPoteau(int pos)
    {
        try
        {
            // Ajout rangée de poteau dans list<List<>> au rang pos

            int i = heightRangeeList.Count;

            if (i > 0)
            {
                i++;
            }

            for (int j = 0; j < i; j++)
            {
                InfoPoteau iPoteau = new InfoPoteau(0);
                listInfoPoteau[j].Insert(pos, iPoteau);
            }
        }
        catch (Exception ex)
        {
            throw ex;
        }
    }

    /// <summary>
    /// Column version of insertHeightLabelMaille: the label opens the size menu for columns.
    /// </summary>
    private void insertWidthLabelMaille(int index, int value)
    {
        InfoRangee iRangee = new InfoRangee(value, false, false);


        Control label = iRangee.createLabelRangee(false);
        label.Click += labelMailleWidth_Click;
        widthRangeeList.Insert(index, iRangee);
        this.panelStruct.Controls.Add(label);

        // pictureBoxLess
        Control pbLess = iStructureTec.createPictureBoxLess(iRangee);
        pbLess.Click += bt_lessPanelWidth_Click;
        label.Controls.Add(pbLess);

        if (index > 0 && index < widthRangeeList.Count - 1)
        {
            InfoRangee rangeeMore = widthRangeeList[index - 1];
            InfoRangee rangeeLess = widthRangeeList[index + 1];
        }
    }

    /// <summary>
    /// The button gets a handler and is stored; updateControlWidth places it.
    /// </summary>
    private void insertWidthPbMore(int index)
    {
        Control pictureBoxMore = iStructureTec.createPictureBoxMore();

        pictureBoxMore.Click += bt_morePanelWidth_Click;
        widthPbMore.Insert(index, pictureBoxMore);
        this.panelStruct.Controls.Add(pictureBoxMore);
    }

    /// <summary>
    /// Removing a column is refused when it would cut a tower or extension cell off from its
    /// liaison.
    /// </summary>
    private void verifiedRmWidthControls(int index)
    {
        if (isAttLiaisonWidth(index))
        {
            showMsgIsLiaison();
            return;
        }
        rmWidthControls(index);
    }

    /// <summary>
    /// True when a tower or extension cell in the column has a liaison on one horizontal side and
    /// nothing structural on the other.
    /// </summary>
    private bool isAttLiaisonWidth(int index)
    {
        bool isAttLiaison = false;

        for (int j = 0; j < heightRangeeList.Count; j++)
        {
            InfoMaille iMaille = listInfoMaille[j][index];

            if (((iMaille.isTec) || (iMaille.isExtension)))
            {
                bool isExtLiaison = InfoMaille.MailleIsNotStructTec((InfoMaille)iMaille.tMaille[3]) && InfoMaille.MailleIsLiaison((InfoMaille)iMaille.tMaille[7]);
                bool isLiaisonExt = InfoMaille.MailleIsNotStructTec((InfoMaille)iMaille.tMaille[7]) && InfoMaille.MailleIsLiaison((InfoMaille)iMaille.tMaille[3]);

                if (isExtLiaison || isLiaisonExt)
                {
                    isAttLiaison = true;
                    break;
                }
            }
        }
        return isAttLiaison;
    }

    /// <summary>
    /// True when no tower cell in the column touches a liaison cell directly to its left or right.
    /// </summary>
    private bool isAttNotLiaisonWidth(int index)
    {
        bool isAttLiaison = false;

        for (int j = 0; j < heightRangeeList.Count; j++)
        {
            bool isTec = (listInfoMaille[j][index].isTec);
            bool isLiaisonTop = (index != 0) && listInfoMaille[j][index - 1].isLiaison;
            bool isBottomLiaison = (index != widthRangeeList.Count - 1) && listInfoMaille[j][index + 1].isLiaison;

            if ((isTec) && (isLiaisonTop || isBottomLiaison))
            {
                isAttLiaison = true;
                break;
            }
        }
        return !isAttLiaison;
    }

    /// <summary>
    /// True when at least one cell in the column may become a liaison, by kind and by size.
    /// </summary>
    private bool isLiaisonPossibleWidth(int index)
    {
        bool isLiaison = false;
        for (int i = 0; i < heightRangeeList.Count; i++)
        {
            if ((listInfoMaille[i][index].isLiaisonPossible()) && (listInfoMaille[i][index].isLiaisonDimensionPossible()))
            {
                isLiaison = true;
                break;
            }
        }
        return isLiaison;
    }


    /// <summary>
    /// Removes one column: its strip and label, one add-button, and the entry at index in each row
    /// of cells and posts for every row strip, then recomputes with the floor passes.
    /// </summary>
    private void rmWidthControls(int index)
    {
        // Liste gobal
        InfoRangee iRangee = widthRangeeList[index];
        iRangee.rmControlRangee();
        widthRangeeList.Remove(iRangee);

        // PictureBox
        Control pb = widthPbMore.Last();
        this.panelStruct.Controls.Remove(pb);
        widthPbMore.Remove(pb);
        pb.Dispose();

        // Liste GMaille 
        for (int i = 0; i < heightRangeeList.Count; i++)
        {
            listInfoMaille[i].RemoveAt(index);
            listInfoPoteau[i].RemoveAt(index);
        }

        // majGraphique
        afficherPRE(true);
    }

    /// <summary>
    /// True when the column holds at least one tower cell.
    /// </summary>
    private bool isTecWidth(int index)
    {
        bool isTec = false;
        for (int j = 0; j < heightRangeeList.Count; j++)
        {
            if (listInfoMaille[j][index].isTec)
            {
                isTec = true;
                break;
            }
        }
        return isTec;
    }

    /// <summary>
    /// True when the column holds at least one liaison cell.
    /// </summary>
    private bool isLiaisonWidth(int index)
    {
        bool isLiaison = false;
        for (int j = 0; j < heightRangeeList.Count; j++)
        {
            if (listInfoMaille[j][index].isLiaison)
            {
                isLiaison = true;
                break;
            }
        }
        return isLiaison;
    }

    #endregion

    #endregion

    #endregion

    #region Event.
    #region PictureBox

    /// <summary>
    /// Inserts a column at the boundary where the clicked button sits. Button k lies on the left
    /// edge of column k+1, so the new column takes index k+1 and the old one moves right; columns
    /// [edge, A, B, edge] with button 1 give [edge, A, new, B, edge].
    /// </summary>
    private void bt_morePanelWidth_Click(object sender, EventArgs e)
    {
        int i = this.widthPbMore.IndexOf((Control)sender) + 1;
        int value = 0;

        if (i < 0)
            return;

        // The new column takes the default tower length.
        value = cmDefLongueurTec;

        // The strip goes in first, so the post and cell inserts can read it at index i.
        this.insertWidthLabelMaille(i, value);
        this.insertWidthControlPoteau(i);
        this.insertWidthControlMaille(i);

        if (i > 0)
        {
            // A column inserted next to an extension column becomes an extension itself, set to 35
            // cm.
            if (widthRangeeList[i - 1].isExtension)
            {
                widthRangeeList[i].isExtension = true;
                widthRangeeList[i].cmDimension = 35;
            }
        }
        else
        {
            if (i < widthRangeeList.Count - 1)
            {
                if (widthRangeeList[i + 1].isExtension)
                {
                    widthRangeeList[i].isExtension = true;
                    widthRangeeList[i].cmDimension = 35;
                }
            }
        }

        // Each new cell is set up from its left and right neighbours. It counts as extension or
        // console when either its row or its column is one.
        for (int h = this.heightRangeeList.Count, j = 0; j < h; j++)
        {
            InfoMaille w = this.listInfoMaille[j][i];

            InfoMaille wLess = null;
            InfoMaille wMore = null;

            if (i > 0)
                wLess = this.listInfoMaille[j][i - 1];
            if (i < this.widthRangeeList.Count - 1)
                wMore = this.listInfoMaille[j][i + 1];

            w.paramInsertMaille(wLess, wMore,
                this.widthRangeeList[i].isExtension || this.heightRangeeList[j].isExtension,
                this.widthRangeeList[i].isConsole || this.heightRangeeList[j].isConsole,
                this.uC_Planchers1.isPlatelage, false);
        }

        // The new button is appended, and updatePanel then moves every button to its boundary.
        insertWidthPbMore(widthPbMore.Count);
        afficherPRE(true);
    }

    /// <summary>
    /// At most three columns (two edges and one inner) means nothing can be removed.
    /// </summary>
    private void bt_lessPanelWidth_Click(object sender, EventArgs e)
    {
        if (widthRangeeList.Count <= 3)
            return;
        int i = this.widthRangeeList.IndexOf((InfoRangee)((Control)sender).Tag);
        if (i >= 0)
        {
            this.verifiedRmWidthControls(i);
        }
    }

    /// <summary>
    /// Manual mode only. Edge columns open no menu, and both mouse buttons open the same size menu.
    /// </summary>
    private void labelMailleWidth_Click(object sender, EventArgs e)
    {
        if (pre.isAutoDim == false)
        {
            InfoRangee infoRangee = (InfoRangee)((Control)sender).Tag;
            if (infoRangee.isRive)
                return;
            if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                showContextMenuDimensionWidth(infoRangee);
            }
            else if (((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                showContextMenuDimensionWidth(infoRangee);
            }
        }
    }

    /// <summary>
    /// Row version of bt_morePanelWidth_Click: button k lies on the top edge of row k+1, and the
    /// new row takes the default tower width.
    /// </summary>
    private void bt_morePanelHeight_Click(object sender, EventArgs e)
    {
        int i = this.heightPbMore.IndexOf((Control)sender) + 1;
        int value = 0;

        if (i < 0)
            return;

        value = cmDefLargeurTec;

        this.insertHeightLabelMaille(i, value);
        this.insertHeightControlPoteau(i);
        this.insertHeightControlMaille(i);

        if (i > 0)
        {
            if (heightRangeeList[i - 1].isExtension)
            {
                heightRangeeList[i].isExtension = true;
                heightRangeeList[i].cmDimension = 35;
            }
        }
        else
        {
            if (i < heightRangeeList.Count - 1)
            {
                if (heightRangeeList[i + 1].isExtension)
                {
                    heightRangeeList[i].isExtension = true;
                    heightRangeeList[i].cmDimension = 35;
                }
            }
        }

        // Each new cell is set up from the cells above and below it.
        for (int h = this.widthRangeeList.Count, j = 0; j < h; j++)
        {
            InfoMaille m = this.listInfoMaille[i][j];

            InfoMaille mLess = null;
            InfoMaille mMore = null;

            if (i > 0)
                mLess = this.listInfoMaille[i - 1][j];
            if (i < this.heightRangeeList.Count - 1)
                mMore = this.listInfoMaille[i + 1][j];

            m.paramInsertMaille(mLess, mMore,
                heightRangeeList[i].isExtension || this.widthRangeeList[j].isExtension,
                heightRangeeList[i].isConsole || this.widthRangeeList[j].isConsole,
                this.uC_Planchers1.isPlatelage, true);
        }

        insertHeightPbMore(heightPbMore.Count);
        afficherPRE(true);
    }

    /// <summary>
    /// At most three rows means nothing can be removed.
    /// </summary>
    private void bt_lessPanelHeight_Click(object sender, EventArgs e)
    {
        if (heightRangeeList.Count <= 3)
            return;
        int i = this.heightRangeeList.IndexOf((InfoRangee)((Control)sender).Tag);

        if (i >= 0)
        {
            this.verifiedRmHeightControls(i);
        }
    }

    /// <summary>
    /// Manual mode only, and edge rows open no menu.
    /// </summary>
    private void labelMailleHeight_Click(object sender, EventArgs e)
    {
        if (pre.isAutoDim == false)
        {
            InfoRangee infoRangee = (InfoRangee)((Control)sender).Tag;
            if (infoRangee.isRive)
                return;
            if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                showContextMenuDimensionHeight(infoRangee);
            }
            else if (((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                showContextMenuDimensionHeight(infoRangee);
            }
        }
    }

    #endregion

    /// <summary>
    /// Draws every item of lGraphControl, in list order, on the panel's buffered surface.
    /// </summary>
    private void panelStruct_Paint(object sender, PaintEventArgs e)
    {
        Graphics g = e.Graphics;
        foreach (IGraphControl graphControl in lGraphControl)
        {
            graphControl.draw(g);
        }
    }

    /// <summary>
    /// Opens the cell menu on a right click in manual mode, on a tower cell, or on a liaison cell
    /// that can take a floor while platelage is on.
    /// </summary>
    private void panelStruct_MouseClick(object sender, MouseEventArgs e)
    {
        if (pre.isAutoDim == false)
        {
            // Only a hit on a cell opens the menu; a post or beam found first in the list opens
            // nothing.
            IGraphControl graphControl = getMailleClick(e);
            if (graphControl is InfoMaille)
            {
                InfoMaille iMaille = (InfoMaille)graphControl;
                if (e.Button == MouseButtons.Right)
                {
                    if ((iMaille.isLiaison && iMaille.isPlancherPossible() && uC_Planchers1.isPlatelage) || iMaille.isTec)
                    {
                        this.contextMenuStripMaille.Show(Control.MousePosition.X, Control.MousePosition.Y);
                        currentMaille = iMaille;

                        // The floor on/off entry is offered only for liaison cells with platelage
                        // on.
                        ajouterPlancherToolStripMenuItem.Visible = (uC_Planchers1.isPlatelage && iMaille.isLiaison);
                        if (iMaille.isLiaison)
                        {
                            // A liaison cell with a side of 70 cm or less never shows the rotation
                            // entry: both branches end up false. Other cells show it only when
                            // they carry a floor.
                            if (iMaille.rWidth.cmDimension <= 70 || iMaille.rHeight.cmDimension <= 70)
                            {
                                if (iMaille.isPlancher)
                                    rotationPlancherToolStripMenuItem.Visible = false;
                                else
                                    rotationPlancherToolStripMenuItem.Visible = iMaille.isPlancher;
                            }
                            else
                            {
                                rotationPlancherToolStripMenuItem.Visible = iMaille.isPlancher;
                            }
                        }
                        else
                        {
                            rotationPlancherToolStripMenuItem.Visible = iMaille.isPlancher;
                        }


                        // The entry takes the text key "AjouterStructureVide" when the cell has a
                        // floor and "SupprimerStructureVide" when it has none.
                        string txtVide = maRM.GetString("SupprimerStructureVide");
                        if (iMaille.isPlancher)
                            txtVide = maRM.GetString("AjouterStructureVide");
                        ajouterPlancherToolStripMenuItem.Text = txtVide;
                    }
                }
            }
        }
    }

    private void panelStruct_MouseDoubleClick(object sender, MouseEventArgs e)
    {

    }

    /// <summary>
    /// Gives the strip the size stored in the clicked item's Tag, then recomputes.
    /// </summary>
    private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
    {
        int cm = (int)((ToolStripMenuItem)sender).Tag;
        currentRangee.cmDimension = cm;
        afficherPRE(true);
    }

    /// <summary>
    /// Each keystroke restarts the one-second timer, so the value is read only after typing pauses.
    /// </summary>
    private void userDimToolStripMenuItem_TextChanged(object sender, EventArgs e)
    {
        timerUserDim.Stop();
        timerUserDim.Start();
    }

    /// <summary>
    /// Text that is not a number is ignored. A value under 35 is replaced by "35", which changes
    /// the text again and restarts the timer, so 35 is applied on the next tick.
    /// </summary>
    private void timerUserDim_Tick(object sender, EventArgs e)
    {
        timerUserDim.Stop();
        int cm;
        if (int.TryParse(contextMenuUserDim.Text, out cm))
        {
            if (cm < 35)
            {
                contextMenuUserDim.Text = "35";
            }
            else
            {
                currentRangee.cmDimension = cm;
                // Applied through afficherPRE, like the sizes picked from the menu.
                afficherPRE(true);
            }
        }
    }

    /// <summary>
    /// Turns the strip last opened in the strip menu into a tower strip, along the right axis.
    /// </summary>
    private void ajouterTourechafRangeeToolStripMenuItem_Click(object sender, EventArgs e)
    {
        if (currentRangeeIsWidth)
        {
            paramModifTecWidth(currentRangee);
        }
        else
        {
            paramModifTecHeight(currentRangee);
        }
    }

    /// <summary>
    /// Turns every cell of the chosen strip into a liaison when the strip allows one, touches no
    /// tower cell across, has an allowed size, and lies at least two strips from each edge. With 7
    /// columns, that means indices 2 to 4. A liaison strip stops being an extension or console
    /// strip.
    /// </summary>
    private void ajouterLiaisonRangeeToolStripMenuItem_Click(object sender, EventArgs e)
    {
        if (currentRangeeIsWidth)
        {
            int indexWidth = widthRangeeList.IndexOf(currentRangee);
            if (isLiaisonPossibleWidth(indexWidth) && isAttNotLiaisonWidth(indexWidth) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension) && indexWidth > 1 && indexWidth < widthRangeeList.Count - 2)
            {
                currentRangee.isExtension = false;
                currentRangee.isConsole = false;

                for (int j = 0; j < heightRangeeList.Count; j++)
                {
                    listInfoMaille[j][indexWidth].addLiaison(uC_Planchers1.isPlatelage);
                }
            }
            else
            {
                showMsgLiaisonImpossible();
            }
        }
        else
        {
            int indexHeight = heightRangeeList.IndexOf(currentRangee);
            if (isLiaisonPossibleHeight(indexHeight) && isAttNotLiaisonHeight(indexHeight) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension) && indexHeight > 1 && indexHeight < heightRangeeList.Count - 2)
            {
                currentRangee.isExtension = false;
                currentRangee.isConsole = false;

                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    listInfoMaille[indexHeight][j].addLiaison(uC_Planchers1.isPlatelage);
                }
            }
            else
            {

                showMsgLiaisonImpossible();
            }
        }
        // Recomputes whether or not the liaison was added.
        afficherPRE(true);
    }

    /// <summary>
    /// Empties every cell of the strip unless a tower cell in it touches a liaison across; the
    /// strip loses its extension and console flags.
    /// </summary>
    private void ajouterVideRangeeToolStripMenuItem_Click(object sender, EventArgs e)
    {
        if (currentRangeeIsWidth)
        {
            int indexWidth = widthRangeeList.IndexOf(currentRangee);

            if (isAttNotLiaisonWidth(indexWidth))
            {
                currentRangee.isExtension = false;
                currentRangee.isConsole = false;

                for (int j = 0; j < heightRangeeList.Count; j++)
                {
                    listInfoMaille[j][indexWidth].isVide = true;
                }
            }
            else
            {
                showMsgIsLiaison();
            }
        }
        else
        {
            int indexHeight = heightRangeeList.IndexOf(currentRangee);
            if (isAttNotLiaisonHeight(indexHeight))
            {
                currentRangee.isExtension = false;
                currentRangee.isConsole = false;

                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    listInfoMaille[indexHeight][j].isVide = true;
                }
            }
            else
            {
                showMsgIsLiaison();
            }
        }
        afficherPRE(true);
    }

    /// <summary>
    /// Marks every cell of the strip as a wall, under the same condition and flag reset as the void
    /// action.
    /// </summary>
    private void ajouterMurRangeeToolStripMenuItem_Click(object sender, EventArgs e)
    {
        if (currentRangeeIsWidth)
        {
            int indexWidth = widthRangeeList.IndexOf(currentRangee);
            if (isAttNotLiaisonWidth(indexWidth))
            {
                currentRangee.isExtension = false;
                currentRangee.isConsole = false;

                for (int j = 0; j < heightRangeeList.Count; j++)
                {
                    listInfoMaille[j][indexWidth].isMur = true;
                }
            }
            else
            {
                showMsgIsLiaison();
            }
        }
        else
        {
            int indexHeight = heightRangeeList.IndexOf(currentRangee);
            if (isAttNotLiaisonHeight(indexHeight))
            {
                currentRangee.isExtension = false;
                currentRangee.isConsole = false;

                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    listInfoMaille[indexHeight][j].isMur = true;
                }
            }
            else
            {
                showMsgIsLiaison();
            }
        }
        afficherPRE(true);
    }

    /// <summary>
    /// Resizing only starts the timer; the redraw happens on its tick.
    /// </summary>
    private void FM_Volume_Resize(object sender, EventArgs e)
    {
        timerResize.Start();
    }

    private void timerResize_Tick(object sender, EventArgs e)
    {
        timerResize.Stop();
        // Redrawing after a resize only rescales, without the floor passes.
        updatePanel(false);

    }

    /// <summary>
    /// Validation checks the parameters, the load set by the user and the fork height range, warns
    /// about height and floor or moise errors without stopping, then saves, rebuilds the DXF and
    /// closes with OK.
    /// </summary>
    private void bt_Valider_Click(object sender, EventArgs e)
    {
        if (uC_PRE_Param1.isValid == false)
        {
            MessageBox.Show("Paramètre incorrect", "Attention");
            return;
        }

        // A user load below the automatic one asks for confirmation, and answering Yes cancels
        // validation.
        if (pre.isChargePreUser && pre.chargePreUser < pre.chargePreAuto)
        {
            if (MessageBox.Show("Veuillez vérifier la charge des prédale.", "Attention", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                return;
            }
        }

        // Runs before the height checks below read iHauteur.
        uC_PRE_Param1.getHauteur();

        if (iHauteur.miniTour == false)
        {

            // The level-dependent height range is skipped for mini towers.
            if (iHauteur.hauteurFF < (decimal)iHauteur.hauteurMin || iHauteur.hauteurFF > (decimal)iHauteur.hauteurMax)
            {
                MessageBox.Show(string.Format("La hauteur fond de fourche doit être supérieure à {0}m et inférieur à {1}m pour {2} niveau(x) de cadre.", iHauteur.hauteurMin, iHauteur.hauteurMax, iHauteur.nbNiv),
                    maRM.GetString("Info"),
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
        }

        // A fork height above 6 m only shows a stability notice.
        if (iHauteur.hauteurFF > 6)
        {
            MessageBox.Show(maRM.GetString("InfoStabTec"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        // Floor and moise errors are reported but do not block validation.
        if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
        {
            MessageBox.Show(maRM.GetString("ErreurMoisePlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        else if (configPlancher.isErreurMoise)
        {
            MessageBox.Show(maRM.GetString("ErreurMoise"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        else if (configPlancher.isErreurPlancher)
        {
            MessageBox.Show(maRM.GetString("ErreurPlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        // Saved again here even though afficherPRE already saves, so the final state is written
        // just before the dialog closes.
        EnregistrementStructure();

        omTecPRE.CreerDocumentDxf();

        // Setting DialogResult ends ShowDialog when the form is shown modally.
        this.DialogResult = System.Windows.Forms.DialogResult.OK;
    }

    private void bt_Annuler_Click(object sender, EventArgs e)
    {

    }

    /// <summary>
    /// Builds a calculation note in DOCX from pre, after the same parameter and load checks as
    /// validation. Lp and ep come from the strips under the beam pre reports as PP_Max, and Ls and
    /// es from the widest inner width strip.
    /// </summary>
    private void buttonNoteCalcul_Click(object sender, EventArgs e)
    {
        if (uC_PRE_Param1.isValid == false)
        {
            MessageBox.Show("Paramètre incorrect", "Attention");
            return;
        }

        if (pre.isChargePreUser && pre.chargePreUser < pre.chargePreAuto)
        {
            if (MessageBox.Show("Veuillez vérifier la charge des prédale.", "Attention", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                return;
            }
        }


        try
        {
            if (saveFileDialogNoteCalcul.ShowDialog() == DialogResult.OK)
            {
                double Lp = 0, ep = 0, Ls = 0, es = 0;
                // Starts at 1 to step over the first edge strip of the height list.
                int index = 1;

                // Each beam before PP_Max advances the index by the strips it spans. With beams
                // resting on 3 and 2 supports, and PP_Max the second, the index goes 1 + 2 = 3.
                foreach (Poutrelle poutrelle in pre.listPP)
                {
                    if (poutrelle == pre.PP_Max)
                    {
                        // A beam on two supports spans one strip, which gives both values.
                        // Otherwise the structural strip gives Lp and the other one gives ep.
                        if (poutrelle.getNbApp() == 2)
                        {
                            Lp = pre.listHeight[index].Dim;
                            ep = pre.listHeight[index].Dim;
                        }
                        else
                        {
                            if (pre.listHeight[index].IsStruct)
                            {
                                Lp = pre.listHeight[index].Dim;
                                ep = pre.listHeight[index + 1].Dim;
                            }
                            else
                            {
                                Lp = pre.listHeight[index + 1].Dim;
                                ep = pre.listHeight[index].Dim;
                            }
                        }
                        break;
                    }
                    else
                    {
                        index += poutrelle.getNbApp() - 1;
                    }
                }

                // Searches the inner width strips for the widest; a tie keeps the first one found.
                int indexMax = 0;
                double Max = 0;

                for (int i = 1; i < pre.listWidth.Count - 1; i++)
                {
                    if (pre.listWidth[i].Dim > Max)
                    {
                        indexMax = i;
                        Max = pre.listWidth[i].Dim;
                    }
                }

                // If the widest strip is structural it gives Ls, and the larger neighbour gives
                // es; otherwise the roles are swapped.
                if (this.pre.listWidth[indexMax].IsStruct)
                {
                    Ls = Max;
                    // The edge strips are left out of the search above, so both neighbours of the
                    // widest span exist.
                    es = Math.Max(this.pre.listWidth[indexMax - 1].Dim, this.pre.listWidth[indexMax + 1].Dim);
                }
                else
                {
                    Ls = Math.Max(this.pre.listWidth[indexMax - 1].Dim, this.pre.listWidth[indexMax + 1].Dim);
                    es = Max;
                }

                NoteCalculPRE nc = new NoteCalculPRE(pre);
                nc.Client = omListe.nom_entreprise;
                nc.Chantier = omListe.nom_chantier;
                nc.Dossier = omListe.ref_dossier;
                nc.Plan = omListe.ref_plan;
                // The note number is the plan reference prefixed with "NC".
                nc.NumNC = "NC" + omListe.ref_plan;

                nc.Lp = Lp;
                nc.ep = ep;
                nc.Ls = Ls;
                nc.es = es;

                IGNoteCalcul gnc = new GNoteCalculDocx();
                nc.creationNoteCalcul(gnc, saveFileDialogNoteCalcul.FileName);
            }

        }
        catch (Exception ex)
        {
            // Any failure while writing is reported and logged, and not rethrown to the caller.
            global::Belsalix.Utilitaires.BelsalixError error = new BelsalixError(ex, "FM_CalculVolume.buttonNoteCalcul_Click()");
            error.ShowError();
            error.PushError();

        }
    }

    #region UC_Param

    /// <summary>
    /// Any change in the calculation parameters recomputes with the floor passes.
    /// </summary>
    private void uC_PRE_Param1_ParamChanged(object sender, EventArgs e)
    {
        afficherPRE(true);
    }

    private void uC_PRE_Param1LongueurLargueur_ParamChanged(object sender, EventArgs e)
    {
        afficherPRE(true);
    }

    /// <summary>
    /// A liaison parameter change recomputes without the floor passes, so the current orientation
    /// is kept when the grid size does not change.
    /// </summary>
    private void uC_Liaison1_ParamChanged(object sender, EventArgs e)
    {
        afficherPRE(false);
    }

    /// <summary>
    /// Platelage changes the liaison offset, pre's flag and the liaison floors, then recomputes.
    /// </summary>
    private void uC_Planchers1_ParamChanged(object sender, EventArgs e)
    {
        bool precedentInit = init;
        // init is raised while the liaison control is updated, so any event it raises does not
        // redraw halfway; the previous value is restored afterwards.
        init = true;
        uC_Liaison1.majDecHautLiaison(uC_Planchers1.isPlatelage);
        pre.isPlatelage = uC_Planchers1.isPlatelage;
        init = precedentInit;

        // Consumed by majMaille during the afficherPRE below, and cleared at the end of
        // updatePanel.
        changementPlancher = true;
        afficherPRE(true);
    }

    private void uC_Prix_Param1_ParamChanged(object sender, EventArgs e)
    {
        decompter();
    }

    #endregion

    /// <summary>
    /// Toggles the top wall and redraws the outline. The flag is kept by EnregistrementMailles at
    /// the next save.
    /// </summary>
    private void pictureBoxMurHaut_Click(object sender, EventArgs e)
    {
        omTecPRE.structure.isMurTop = !omTecPRE.structure.isMurTop;
        updatePanel(false);
    }

    private void pictureBoxMurBas_Click(object sender, EventArgs e)
    {
        omTecPRE.structure.isMurBottom = !omTecPRE.structure.isMurBottom;
        updatePanel(false);
    }

    private void pictureBoxMurGauche_Click(object sender, EventArgs e)
    {
        omTecPRE.structure.isMurLeft = !omTecPRE.structure.isMurLeft;
        updatePanel(false);
    }

    private void pictureBoxMurDroite_Click(object sender, EventArgs e)
    {
        omTecPRE.structure.isMurRight = !omTecPRE.structure.isMurRight;
        updatePanel(false);
    }

    /// <summary>
    /// Both radio buttons raise this handler on a switch. Only the event from the automatic button
    /// recomputes, so a switch recomputes once, including a switch back to manual.
    /// </summary>
    private void rb_DessinAutoManu_CheckedChanged(object sender, EventArgs e)
    {
        pre.isAutoDim = rb_DessinAuto.Checked;
        colorMode(rb_DessinAuto);
        colorMode(rb_DessinManu);
        if (sender == rb_DessinAuto)
            afficherPRE(true);
    }

    /// <summary>
    /// The selected mode is highlighted, and the other one is reset to white.
    /// </summary>
    private void colorMode(RadioButton rb)
    {
        if (rb.Checked)
            rb.BackColor = Color.FromArgb(226, 174, 220);
        else
            rb.BackColor = Color.White;
    }

    #endregion

    /// <summary>
    /// Fewer than four levels passes true to the liaison control, four or more passes false.
    /// </summary>
    private void majGroupBoxLiaison()
    {
        if (iHauteur.nbNiv < 4)
        {
            uC_Liaison1.majCbLiaisonInf(true);
        }
        else
        {
            uC_Liaison1.majCbLiaisonInf(false);
        }
    }

    /// <summary>
    /// Fills and opens the strip menu for a row. Sizes run from 35 to 70 for extension strips, 70
    /// to 100 for console strips, 100 to 150 for rows holding a tower cell, and 35 to 300
    /// otherwise. Only a row with no liaison cell also gets the free entry box.
    /// </summary>
    private void showContextMenuDimensionHeight(InfoRangee iRangee)
    {
        int indexHeight = heightRangeeList.IndexOf(iRangee);

        if (indexHeight >= 0)
        {
            int cmDim1 = 35, cmDim2 = 300;
            bool isUserDim = false;
            if (iRangee.isExtension)
            {
                cmDim1 = 35;
                cmDim2 = 70;
            }
            else if (iRangee.isConsole)
            {
                cmDim1 = 70;
                cmDim2 = 100;
            }
            else if (isTecHeight(indexHeight))
            {
                cmDim1 = 100;
                cmDim2 = 150;
            }
            else if (!isLiaisonHeight(indexHeight))
            {
                isUserDim = true;
            }

            majContextMenuDimension(iRangee.cmDimension, cmDim1, cmDim2, isUserDim);
            this.contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
            // The target strip is stored after Show; the menu handlers only read it once an item
            // is clicked.
            currentRangee = iRangee;
            currentRangeeIsWidth = false;
        }
    }

    /// <summary>
    /// Column version of showContextMenuDimensionHeight, with the same size ranges.
    /// </summary>
    private void showContextMenuDimensionWidth(InfoRangee iRangee)
    {
        int indexWidth = widthRangeeList.IndexOf(iRangee);

        if (indexWidth >= 0)
        {
            int cmDim1 = 35, cmDim2 = 300;
            bool isUserDim = false;
            if (iRangee.isExtension)
            {
                cmDim1 = 35;
                cmDim2 = 70;
            }
            else if (iRangee.isConsole)
            {
                cmDim1 = 70;
                cmDim2 = 100;
            }
            else if (isTecWidth(indexWidth))
            {
                cmDim1 = 100;
                cmDim2 = 150;
            }
            else if (!isLiaisonWidth(indexWidth))
            {
                isUserDim = true;
            }

            majContextMenuDimension(iRangee.cmDimension, cmDim1, cmDim2, isUserDim);
            this.contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);

            currentRangee = iRangee;
            currentRangeeIsWidth = true;
        }
    }

    /// <summary>
    /// Makes a row into a tower row. An extension or console row first returns to the default tower
    /// width. If the width is allowed, each cell in a 100 or 150 cm column is given a kind, and
    /// cells in other columns are left alone.
    /// </summary>
    private void paramModifTecHeight(InfoRangee iRangee)
    {
        if (iRangee.isExtension || iRangee.isConsole)
        {
            iRangee.cmDimension = cmDefLargeurTec;
            iRangee.isExtension = false;
            iRangee.isConsole = false;
        }
        // A width that is not allowed leaves the grid unchanged and shows a message.
        if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
        {
            int indexHeight = heightRangeeList.IndexOf(iRangee);
            for (int indexWidth = 0; indexWidth < widthRangeeList.Count; indexWidth++)
            {
                InfoMaille iMaille = listInfoMaille[indexHeight][indexWidth];
                InfoMaille tmlg = null;
                InfoMaille tmpd = null;

                if (widthRangeeList[indexWidth].cmDimension == 100 || widthRangeeList[indexWidth].cmDimension == 150)
                {
                    // Cells in the edge columns become void.
                    if (indexWidth == 0 || indexWidth == widthRangeeList.Count - 1)
                    {
                        iMaille.isVide = true;
                    }
                    else
                    {
                        // An existing tower cell stays one and loses any liaison flag.
                        if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (widthRangeeList[indexWidth].isExtension)
                        {
                            iMaille.isExtension = true;
                        }
                        else if (widthRangeeList[indexWidth].isConsole)
                        {
                            iMaille.isConsole = true;
                        }
                        else if (indexHeight > 0 && indexHeight < heightRangeeList.Count - 1)
                        {
                            // An inner row's cell is set from the cells above and below it.
                            tmlg = listInfoMaille[indexHeight - 1][indexWidth];
                            tmpd = listInfoMaille[indexHeight + 1][indexWidth];
                            iMaille.paramModifTecMaille(tmlg, tmpd);
                        }
                        else if (indexHeight == 0 && indexHeight < heightRangeeList.Count - 2)
                        {
                            // The top row uses the two cells below it, which needs at least three
                            // rows.
                            tmlg = listInfoMaille[indexHeight + 1][indexWidth];
                            tmpd = listInfoMaille[indexHeight + 2][indexWidth];
                            iMaille.paramModifTecMaille(tmlg, tmpd);
                        }
                        else if (indexHeight > 1 && indexHeight == heightRangeeList.Count - 1)
                        {
                            // The bottom row uses the two cells above it.
                            tmlg = listInfoMaille[indexHeight - 1][indexWidth];
                            tmpd = listInfoMaille[indexHeight - 2][indexWidth];
                            iMaille.paramModifTecMaille(tmlg, tmpd);
                        }
                        else if (iMaille.isTecPossible())
                        {
                            // Otherwise the cell becomes a tower cell if it may, or void.
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
            }
            afficherPRE(true);
        }
        else
        {
            showMsgDimTec();
        }
    }

    /// <summary>
    /// Column version of paramModifTecHeight. The default tower length applies, and only cells in
    /// 100 or 150 cm rows are changed.
    /// </summary>
    private void paramModifTecWidth(InfoRangee iRangee)
    {
        if (iRangee.isExtension || iRangee.isConsole)
        {
            iRangee.cmDimension = cmDefLongueurTec;
            iRangee.isExtension = false;
            iRangee.isConsole = false;
        }
        if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
        {
            int indexWidth = widthRangeeList.IndexOf(iRangee);
            for (int indexHeight = 0; indexHeight < heightRangeeList.Count; indexHeight++)
            {
                InfoMaille iMaille = listInfoMaille[indexHeight][indexWidth];
                InfoMaille tmlg = null;
                InfoMaille tmpd = null;

                if (heightRangeeList[indexHeight].cmDimension == 100 || heightRangeeList[indexHeight].cmDimension == 150)
                {
                    if (indexHeight == 0 || indexHeight == heightRangeeList.Count - 1)
                    {
                        iMaille.isVide = true;
                    }
                    else
                    {
                        if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (heightRangeeList[indexHeight].isExtension)
                        {
                            iMaille.isExtension = true;
                        }
                        else if (heightRangeeList[indexHeight].isConsole)
                        {
                            iMaille.isConsole = true;
                        }
                        else if (indexWidth > 0 && indexWidth < widthRangeeList.Count - 1)
                        {
                            tmlg = listInfoMaille[indexHeight][indexWidth - 1];
                            tmpd = listInfoMaille[indexHeight][indexWidth + 1];
                            iMaille.paramModifTecMaille(tmlg, tmpd);
                        }
                        else if (indexWidth == 0 && indexWidth < widthRangeeList.Count - 2)
                        {
                            tmlg = listInfoMaille[indexHeight][indexWidth + 1];
                            tmpd = listInfoMaille[indexHeight][indexWidth + 2];
                            iMaille.paramModifTecMaille(tmlg, tmpd);
                        }
                        else if (indexWidth > 1 && indexWidth == widthRangeeList.Count - 1)
                        {
                            tmlg = listInfoMaille[indexHeight][indexWidth - 1];
                            tmpd = listInfoMaille[indexHeight][indexWidth - 2];
                            iMaille.paramModifTecMaille(tmlg, tmpd);
                        }
                        else if (iMaille.isTecPossible())
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
            }
            afficherPRE(true);
        }
        else
        {
            showMsgDimTec();
        }
    }

    /// <summary>
    /// The eight neighbours run clockwise from top-left: 0 top-left, 1 top, 2 top-right, 3 right, 4
    /// bottom-right, 5 bottom, 6 bottom-left, 7 left. Slots outside the grid stay null, so a corner
    /// cell has three non-null neighbours.
    /// </summary>
    private InfoMaille[] getMailleVoisine(int i, int j)
    {
        InfoMaille[] t = new InfoMaille[8];
        int lastHeight = heightRangeeList.Count - 1;
        int lastWidth = widthRangeeList.Count - 1;

        if (i > 0 && j > 0)
            t[0] = listInfoMaille[i - 1][j - 1];
        if (i > 0)
            t[1] = listInfoMaille[i - 1][j];
        if (i > 0 && j < lastWidth)
            t[2] = listInfoMaille[i - 1][j + 1];
        if (j < lastWidth)
            t[3] = listInfoMaille[i][j + 1];
        if (i < lastHeight && j < lastWidth)
            t[4] = listInfoMaille[i + 1][j + 1];
        if (i < lastHeight)
            t[5] = listInfoMaille[i + 1][j];
        if (i < lastHeight && j > 0)
            t[6] = listInfoMaille[i + 1][j - 1];
        if (j > 0)
            t[7] = listInfoMaille[i][j - 1];

        return t;
    }

    /// <summary>
    /// The four corner posts run clockwise from top-left: [i][j], [i][j+1], [i+1][j+1], [i+1][j].
    /// This relies on the post grid having one more row and column than the cells.
    /// </summary>
    private InfoPoteau[] getPoteauMaille(int i, int j)
    {
        InfoPoteau[] iPoteau = new InfoPoteau[4];
        iPoteau[0] = listInfoPoteau[i][j];
        iPoteau[1] = listInfoPoteau[i][j + 1];
        iPoteau[2] = listInfoPoteau[i + 1][j + 1];
        iPoteau[3] = listInfoPoteau[i + 1][j];
        return iPoteau;
    }

    /// <summary>
    /// Clears every post, then rebinds each cell to its four corner posts.
    /// </summary>
    private void majjPoteauMaille()
    {
        rmPoteau();
        int i = 0;
        int j = 0;

        // A row-major walk: j runs along a row and wraps to 0 as i moves down, ending after the
        // last cell.
        while (i < heightRangeeList.Count && j < widthRangeeList.Count)
        {
            InfoMaille m = listInfoMaille[i][j];
            m.tPoteau = getPoteauMaille(i, j);

            if (j < widthRangeeList.Count - 1)
                j++;
            else
            {
                j = 0;
                i++;
            }
        }
    }

    /// <summary>
    /// Resets the sides and entrances of every cell that belongs to a tower, then updates each
    /// tower's cells. With majPlancher, it first sets the tower's floor direction unless that
    /// direction has been validated.
    /// </summary>
    private void majMailleTourIsolee(bool majPlancher)
    {
        int i = 0;
        int j = 0;

        while (i < heightRangeeList.Count && j < widthRangeeList.Count)
        {
            InfoMaille m = listInfoMaille[i][j];

            if (m.isTour4P || m.isTour6P || m.isTour9P)
            {
                m.rmBottom();
                m.rmLeft();
                m.rmRight();
                m.rmTop();

                m.IsEntreeBasBottom = false;
                m.IsEntreeBasTop = false;
                m.IsEntreeBasRight = false;
                m.IsEntreeBasLeft = false;

                m.IsEntreeHautBottom = false;
                m.IsEntreeHautTop = false;
                m.IsEntreeHautRight = false;
                m.IsEntreeHautLeft = false;

                m.tPoteau = this.getPoteauMaille(i, j);
            }

            if (j < widthRangeeList.Count - 1)
                j++;
            else
            {
                j = 0;
                i++;
            }
        }

        foreach (Tour4P tour in listTour4P)
        {
            InfoMaille w = tour.iMaille;

            // A tower's orientation is taken from its first cell, and updated only when redoing
            // floors and not yet validated.
            if (!w.isRotationPlancherValidée && majPlancher)
            {
                w.majRotationPlancherTour4P();
            }

            // The auto update gets the console type, and whether lower liaisons are on or there
            // are more than three levels.
            w.majAutoMaille(this.omTecPRE.idTypeConsole, this.uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
        }

        foreach (Tour6P tour in listTour6P)
        {
            if (!tour.listIMaille[0].isRotationPlancherValidée && majPlancher)
            {
                tour.listIMaille[0].majRotationPlancherTour6P();
            }

            foreach (InfoMaille iMaille in tour.listIMaille)
            {
                iMaille.majAutoMaille(this.omTecPRE.idTypeConsole, this.uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }
        }

        foreach (Tour9P tour in listTour9P)
        {
            if (!tour.listIMaille[0].isRotationPlancherValidée && majPlancher)
            {
                tour.listIMaille[0].majRotationPlancherTour9P();
            }

            foreach (InfoMaille iMaille in tour.listIMaille)
            {
                iMaille.majAutoMaille(this.omTecPRE.idTypeConsole, this.uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }
        }

    }

    /// <summary>
    /// For every cell, clears the sides and entrances, rebinds posts and neighbours, adjusts its
    /// floor flag, and reruns its auto update.
    /// </summary>
    private void majMaille()
    {
        int heightInt = 0;
        int widthInt = 0;

        while (heightInt < heightRangeeList.Count && widthInt < this.widthRangeeList.Count)
        {
            InfoMaille m = listInfoMaille[heightInt][widthInt];
            m.rmBottom();
            m.rmLeft();
            m.rmRight();
            m.rmTop();

            m.IsEntreeBasBottom = false;
            m.IsEntreeBasTop = false;
            m.IsEntreeBasRight = false;
            m.IsEntreeBasLeft = false;

            m.IsEntreeHautBottom = false;
            m.IsEntreeHautTop = false;
            m.IsEntreeHautRight = false;
            m.IsEntreeHautLeft = false;

            m.tPoteau = this.getPoteauMaille(heightInt, widthInt);
            m.tMaille = this.getMailleVoisine(heightInt, widthInt);

            // Without platelage, extension and console cells lose their floor.
            if (!this.uC_Planchers1.isPlatelage)
            {
                if (m.isExtension || m.isConsole)
                    m.isPlancher = false;
            }

            // After a platelage change, outside loading, every liaison cell takes the new
            // platelage setting as its floor flag.
            if (changementPlancher)
            {
                if (m.isLiaison && !chargementStructure)
                {
                    m.isPlancher = this.uC_Planchers1.isPlatelage;
                }
            }

            m.majAutoMaille(this.omTecPRE.idTypeConsole, this.uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);

            if (widthInt < this.widthRangeeList.Count - 1)
                widthInt++;
            else
            {
                widthInt = 0;
                heightInt++;
            }
        }
    }

    /// <summary>
    /// Walks all (rows+1) x (cols+1) post nodes, as listInfoPoteau holds them: with no rows it is
    /// a single empty post row.
    /// </summary>
    private void rmPoteau()
    {
        // The walk stops early when it meets an empty post row.
        int i = 0;
        int j = 0;

        while (i < listInfoPoteau.Count && j < listInfoPoteau[i].Count)
        {
            listInfoPoteau[i][j].rmPoteau();

            if (j < widthRangeeList.Count)
                j++;
            else
            {
                j = 0;
                i++;
            }
        }

    }

    /// <summary>
    /// Removes every strip label and button from the panel and disposes them, then empties all
    /// strip, button, cell and post lists in place. Only the automatic rebuild calls it.
    /// </summary>
    private void removeAllPan()
    {
        panelStruct.Controls.Clear();
        foreach (InfoRangee ira in widthRangeeList)
        {
            ira.labelRangee.Dispose();
            ira.pbLess.Dispose();

        }
        foreach (InfoRangee iba in heightRangeeList)
        {
            iba.labelRangee.Dispose();
            iba.pbLess.Dispose();

        }
        foreach (Control c in widthPbMore)
        {
            c.Dispose();

        }
        foreach (Control c in heightPbMore)
        {
            c.Dispose();

        }
        widthRangeeList.Clear();
        heightRangeeList.Clear();
        widthPbMore.Clear();
        heightPbMore.Clear();

        foreach (List<InfoMaille> lGMaille in listInfoMaille)
        {
            lGMaille.Clear();
        }
        listInfoMaille.Clear();
        foreach (List<InfoPoteau> liPotaeau in listInfoPoteau)
        {
            liPotaeau.Clear();
        }
        listInfoPoteau.Clear();
    }

    #region Verifications

    /// <summary>
    /// Adds up the area in m² of every cell that is neither void nor wall; a 1.5 by 3 m cell adds
    /// 4.5.
    /// </summary>
    private float getSurface()
    {
        float surface = 0;

        foreach (List<InfoMaille> lm in listInfoMaille)
        {
            foreach (InfoMaille m in lm)
            {
                if (!m.isVide && !m.isMur)
                    surface += (m.rWidth.cmDimension / 100f) * (m.rHeight.cmDimension / 100f);
            }
        }

        return surface;
    }

    /// <summary>
    /// Returns the first control in lGraphControl that reports a hit, or null when nothing is hit.
    /// </summary>
    private IGraphControl getMailleClick(MouseEventArgs e)
    {
        IGraphControl res = null;

        foreach (IGraphControl graphControl in lGraphControl)
        {
            if (graphControl.isClick(e.X, e.Y))
            {
                res = graphControl;
                break;
            }
        }

        return res;
    }

    /// <summary>
    /// Warns that a liaison cannot be added, filling the format text with the translated word for
    /// liaison.
    /// </summary>
    private void showMsgLiaisonImpossible()
    {
        MessageBox.Show(string.Format(maRM.GetString("SF_AjoutImpossible"), maRM.GetString("liaison")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
    }

    #endregion

    #region Divers

    /// <summary>
    /// Prepares the strip menu. It shows the free entry with the current size when allowed, bolds
    /// the size item equal to the strip's size, and shows only items between cmDim1 and cmDim2
    /// inclusive: for 100 to 150, only those sizes stay visible.
    /// </summary>
    private void majContextMenuDimension(int cmDim, int cmDim1, int cmDim2, bool isUserDim)
    {
        #region userDimension

        if (isUserDim)
        {
            // The handler is detached while the text is set, so opening the menu does not start
            // the apply timer.
            contextMenuUserDim.TextChanged -= userDimToolStripMenuItem_TextChanged;
            contextMenuUserDim.Text = cmDim.ToString();
            contextMenuUserDim.TextChanged += userDimToolStripMenuItem_TextChanged;
            contextMenuUserDim.Visible = true;
        }
        else
        {
            contextMenuUserDim.Visible = false;
        }
        #endregion

        for (int i = 0; i < contextMenuDimension.Count; i++)
        {
            int cm = (int)contextMenuDimension[i].Tag;
            // A new Font is built for every item on every opening.
            contextMenuDimension[i].Font = (cm == cmDim) ? new Font(contextMenuDimension[i].Font, FontStyle.Bold) :
                                                           new Font(contextMenuDimension[i].Font, FontStyle.Regular);

            contextMenuDimension[i].Visible = (cm >= cmDim1 && cm <= cmDim2) ? true : false;
        }
    }

    /// <summary>
    /// Main recompute. It returns while init is set and disables validation on an empty grid. It
    /// then updates heights, snapshots floor directions, recomputes pre in the current mode,
    /// refreshes the checks, redraws, saves into omTecPRE, rebuilds the DXF and reprices.
    /// </summary>
    public void afficherPRE(bool majPlancher)
    {
        if (init == true)
            return;

        // An empty grid can only come from a missing stored structure.
        if (this.heightRangeeList.Count == 0 || this.widthRangeeList.Count == 0)
        {
            this.bt_Valider.Enabled = false;
            return;
        }
        else
            this.bt_Valider.Enabled = !this.omTecPRE.isLock;

        // Heights come first, because the automatic structure and the liaison options depend on
        // the level count.
        majHauteur();

        #region Création tabRotation
        // Taken before any rebuild, so updatePanel can tell a grid size change and the automatic
        // mode can restore the previous orientation.
        tabRotation = createTabRotation();
        #endregion

        if (pre.isAutoDim)
        {
            // Liaison strips are sized when platelage is on, there are more than three levels, or
            // lower liaisons are on; otherwise the non-structural inner cells become void.
            bool isDimLiais = (uC_Planchers1.isPlatelage || iHauteur.nbNiv > 3 || uC_Liaison1.iLiaison.IsLiaisonInf);

            pre.construireStructureAuto(isDimLiais);
            // The grid is rebuilt from pre's lists, and every cell kind not derived from them is
            // lost.
            majRangeeListAuto(pre.listWidth, pre.listHeight, isDimLiais);
        }
        else
        {
            // Manual mode: the edge strips absorb what is left of pre's size. pre is recomputed
            // only when both edges in each direction are non-negative.
            riveAuto();
            if (widthRangeeList[0].cmDimension >= 0 && widthRangeeList[widthRangeeList.Count - 1].cmDimension >= 0
                && heightRangeeList[0].cmDimension >= 0 && heightRangeeList[heightRangeeList.Count - 1].cmDimension >= 0)
            {
                majCEPListAuto();
                pre.calculer();
            }
        }

        // Runs in both modes, including when the edges are negative.
        uC_PRE_Param1.majChargeAuto();

        // A negative edge means the inner strips exceed pre's size. The checks are shown as failed
        // and validation is disabled, though the grid is still drawn and saved.
        if (widthRangeeList[0].cmDimension < 0 || widthRangeeList[widthRangeeList.Count - 1].cmDimension < 0
            || heightRangeeList[0].cmDimension < 0 || heightRangeeList[heightRangeeList.Count - 1].cmDimension < 0)
        {
            uC_VerifGlobal1.errVerifGlobal();
            uC_VerifPoutrellesPrimaires.initPoutrelle(null);
            uC_VerifTour1.initTour(null);
            this.bt_Valider.Enabled = false;
        }
        else
        {
            uC_VerifGlobal1.initVerifGlobal(this.pre, true);
            uC_VerifPoutrellesPrimaires.initPoutrelle(pre.PP_Max);
            uC_VerifTour1.initTour(pre.tourMax);
        }

        // Wait cursor only for the drawing step.
        this.Cursor = Cursors.WaitCursor;
        updatePanel(majPlancher);
        this.Cursor = Cursors.Default;

        // Saved on every recompute, so omTecPRE always matches what is drawn.
        EnregistrementStructure();

        omTecPRE.CreerDocumentDxf();

        decompter();
    }

    /// <summary>
    /// Recounts beams and towers into omTecPRE.decompte, shows the beam figures, recomputes rental,
    /// assembly and dismantling prices, and shows tonnage and steel weight per area.
    /// </summary>
    private void decompter()
    {
        Decompte d = omTecPRE.decompte;
        d.decompterPoutrelle(pre);
        d.decompterTour(omTecPRE);

        labelVal_mPP.Text = d.mlPP.ToString();
        labelVal_mm2PP.Text = d.mm2PP.ToString("N");

        omTecPRE.prix.calculLoc(d.tonnageMat, d.mlP1, d.mlM20, pre.nbJoursLoc);
        omTecPRE.prix.calculMont(d.tonnageMat, d.nbPS, d.nbPP);
        omTecPRE.prix.calculDem(d.tonnageMat, d.nbPS, d.nbPP);

        uC_Prix1.initPrix(omTecPRE.prix, true);

        labelValTonnageTour.Text = d.tonnageMat.ToString("N") + " t";
        // Weight per area in kg/m²: 2.5 t over 50 m² shows 50.
        labelValPoidsVol.Text = (((d.tonnageMat / pre.surface) * 1000)).ToString("N0") + " kg/m²";
    }

    /// <summary>
    /// Clears the grid, then rebuilds strips, posts and cells from pre's width and height lists,
    /// with sizes converted from metres to whole centimetres. Edge strips give void cells, and
    /// structural-by-structural cells are left as created. Any other cell becomes a liaison with
    /// the platelage floor when isDimLiais is set, or void otherwise.
    /// </summary>
    private void majRangeeListAuto(ListMailleCalcul width, ListMailleCalcul height, bool isDimLiais)
    {
        removeAllPan();

        try
        {
            // Columns go in first, while no row exists, so only their labels and buttons are
            // created here; the row loop below fills the cells and posts.
            for (int i = 0; i < width.Count; i++)
            {
                int cmValue = (int)Math.Round(width[i].Dim * 100);
                this.addWidthControls(cmValue);

                // WidthControlPoteau
                this.insertWidthControlPoteau(widthRangeeList.Count - 1);

                // WidthControlMaille
                this.insertWidthControlMaille(widthRangeeList.Count - 1);
            }

            // Height entries are read from last to first and appended, so grid row 0 is the last
            // list entry, the same orientation majCEPListAuto writes back.
            for (int i = height.Count - 1; i >= 0; i--)
            {
                int cmValue = (int)Math.Round(height[i].Dim * 100);
                this.addHeightControls(cmValue);

                //HeightControlPoteau
                this.insertHeightControlPoteau(heightRangeeList.Count - 1);

                //HeightControlMaille
                this.insertHeightControlMaille(heightRangeeList.Count - 1);

                // After the last row, one extra post row at the front gives rows+1 post rows.
                if (i == 0)
                {
                    this.insertHeightControlPoteau(0);
                }
            }

            // InfoMaille
            for (int i = 0; i < height.Count; i++)
            {
                for (int j = 0; j < width.Count; j++)
                {
                    // Grid row i reads height entry Count-1-i, and any cell in an edge row or edge
                    // column becomes void.
                    if (height[height.Count - 1 - i].IsRive || width[j].IsRive)
                    {
                        listInfoMaille[i][j].isVide = true;
                    }
                    else
                    {
                        if (height[height.Count - 1 - i].IsStruct && width[j].IsStruct)
                        {
                            continue;
                        }
                        else
                        {
                            if (isDimLiais)
                            {
                                listInfoMaille[i][j].isLiaison = true;
                                listInfoMaille[i][j].isPlancher = this.uC_Planchers1.isPlatelage;

                            }
                            else
                            {
                                listInfoMaille[i][j].isVide = true;
                            }
                        }
                    }
                }

            }

        }
        catch (Exception ex)
        {
            // The error is shown and logged, then rethrown, so afficherPRE stops before drawing.
            BelsalixError error = new BelsalixError(maRM.GetString("Erreur"), "\nBelsalix.Presentation.FM_Volume.addPanelAuto()", ex.Message);
            error.ShowError();
            error.PushError();
            throw ex;
        }
    }

    /// <summary>
    /// Copies every cell's floor direction into a rows by columns array, used later by
    /// isNbMaillesDifferent and setOldRotation.
    /// </summary>
    private bool[,] createTabRotation()
    {
        bool[,] tabBool = new bool[this.heightRangeeList.Count, this.widthRangeeList.Count];

        for (int indexHeight = 0; indexHeight < heightRangeeList.Count; indexHeight++)
        {
            for (int indexWidth = 0; indexWidth < widthRangeeList.Count; indexWidth++)
            {
                tabBool[indexHeight, indexWidth] = listInfoMaille[indexHeight][indexWidth].isRotationPlancher;
            }
        }

        return tabBool;
    }

    /// <summary>
    /// Only called when the grid shape matches the snapshot, so every index is in range.
    /// </summary>
    private void setOldRotation()
    {
        for (int indexHeight = 0; indexHeight < heightRangeeList.Count; indexHeight++)
        {
            for (int indexWidth = 0; indexWidth < widthRangeeList.Count; indexWidth++)
            {
                listInfoMaille[indexHeight][indexWidth].isRotationPlancher = tabRotation[indexHeight, indexWidth];
            }
        }
    }

    /// <summary>
    /// Manual mode: rebuilds pre's height and width lists from the grid. Edge strips become edge
    /// entries, and inner strips take their tower and void flags from the first inner cell across
    /// them, at column 1 or row 1. Heights are added from the bottom grid row up.
    /// </summary>
    private void majCEPListAuto()
    {
        pre.listHeight.Clear();
        pre.listWidth.Clear();

        for (int i = listInfoMaille.Count - 1; i >= 0; i--)
        {
            if (i == 0 || i == listInfoMaille.Count - 1)
            {
                pre.listHeight.AddRive(listInfoMaille[i][0].rHeight.cmDimension / 100d);
            }
            else
            {
                pre.listHeight.Add(listInfoMaille[i][1].rHeight.cmDimension / 100d, listInfoMaille[i][1].isTec, listInfoMaille[i][1].isVide);
            }
        }

        for (int j = 0; j < listInfoMaille[0].Count; j++)
        {
            if (j == 0 || j == listInfoMaille[0].Count - 1)
            {
                pre.listWidth.AddRive(listInfoMaille[0][j].rWidth.cmDimension / 100d);
            }
            else
            {
                pre.listWidth.Add(listInfoMaille[1][j].rWidth.cmDimension / 100d, listInfoMaille[1][j].isTec, listInfoMaille[1][j].isVide);
            }
        }
    }

    /// <summary>
    /// Recomputes pre's heights, copies the resulting fork height into iHauteur, derives the rest
    /// of iHauteur, and updates the liaison options.
    /// </summary>
    private void majHauteur()
    {
        int iNiv = iHauteur.nbNiv;
        pre.calculerHauteur();

        iHauteur.hauteurFF = (decimal)pre.HauteurPP;
        iHauteur.calculerHauteur();
        majGroupBoxLiaison();
    }

    /// <summary>
    /// Sets each pair of edge strips to half of what remains of pre's size after the inner strips.
    /// With a 10 m height and inner rows of 300, 150 and 300 cm, 2.5 m remain and each edge row
    /// gets 125 cm; too many inner strips give negative edges. Each half is rounded to whole
    /// centimetres, so an odd remainder cannot split exactly.
    /// </summary>
    private void riveAuto()
    {
        int ctr = 0;
        for (int i = 1; i < heightRangeeList.Count - 1; i++)
        {
            ctr += heightRangeeList[i].cmDimension;
        }
        double rShor = pre.height - ((double)ctr / 100);
        heightRangeeList[0].cmDimension = (int)Math.Round(rShor * 100 / 2);
        heightRangeeList[heightRangeeList.Count - 1].cmDimension = (int)Math.Round(rShor * 100 / 2);

        ctr = 0;
        for (int i = 1; i < widthRangeeList.Count - 1; i++)
        {
            ctr += widthRangeeList[i].cmDimension;
        }
        double rLong = pre.width - ((double)ctr / 100);

        widthRangeeList[0].cmDimension = (int)Math.Round(rLong * 100 / 2);
        widthRangeeList[widthRangeeList.Count - 1].cmDimension = (int)Math.Round(rLong * 100 / 2);
    }

    /// <summary>
    /// Warns that the strip size does not allow a tower.
    /// </summary>
    private void showMsgDimTec()
    {
        MessageBox.Show(maRM.GetString("InfoDimTec"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
    }

    /// <summary>
    /// Warns that adjacent liaisons block the action, filling the format text with the plural of
    /// the translated word.
    /// </summary>
    private void showMsgIsLiaison()
    {
        MessageBox.Show(string.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("liaison") + "s"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
    }

    #endregion


    /// <summary>
    /// Clears the tower lists and every cell's tower flags, then scans tower cells in row-major
    /// order. Each cell not already in a tower is tested as a 4-post tower, then 6-post, then
    /// 9-post, and the lists are passed to the tests.
    /// </summary>
    private void majListTypeTour()
    {
        listTour4P.Clear(); listTour6P.Clear(); listTour9P.Clear();
        for (int heightInt = 0; heightInt < listInfoMaille.Count; heightInt++)
        {
            for (int widthInt = 0; widthInt < listInfoMaille[heightInt].Count; widthInt++)
            {
                InfoMaille testedTour = listInfoMaille[heightInt][widthInt];
                testedTour.isTour4P = false;
                testedTour.isTour6P = false;
                testedTour.isTour9P = false;
            }
        }
        for (int heightInt = 0; heightInt < listInfoMaille.Count; heightInt++)
        {
            for (int widthInt = 0; widthInt < listInfoMaille[heightInt].Count; widthInt++)
            {
                InfoMaille testedTour = listInfoMaille[heightInt][widthInt];

                // A cell already flagged as part of a tower by an earlier test is skipped, so the
                // scan order decides which tower a cell joins.
                if (testedTour.isTec && !testedTour.isTour4P && !testedTour.isTour6P && !testedTour.isTour9P)
                {
                    testedTour.isTour4P = testedTour.isInTour4P(listTour4P);
                    if (!testedTour.isTour4P && !testedTour.isTour6P)
                    {
                        testedTour.isTour6P = testedTour.isInTour6P(listTour6P);
                        if (!testedTour.isTour6P && !testedTour.isTour9P)
                        {
                            testedTour.isTour9P = testedTour.isInTour9P(listTour9P);
                        }
                    }
                }
            }
        }
    }

    /// <summary>
    /// Toggles the floor of the menu's cell and redraws without the floor passes, so the manual
    /// choice is kept.
    /// </summary>
    private void ajouterPlancherToolStripMenuItem_Click(object sender, EventArgs e)
    {
        InfoMaille iMaille = currentMaille;

        iMaille.isPlancher = !iMaille.isPlancher;
        updatePanel(false);
    }

    /// <summary>
    /// Flips the floor direction of the menu's cell and redraws without the floor passes.
    /// </summary>
    private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
    {
        InfoMaille iMaille = currentMaille;

        iMaille.isRotationPlancher = !iMaille.isRotationPlancher;
        updatePanel(false);
    }

    /// <summary>
    /// Redraws with the floor passes, replacing the current floor directions with computed ones.
    /// </summary>
    private void btConfigAuto_Click(object sender, EventArgs e)
    {
        updatePanel(true);
    }

    #region Designer

    /// <summary>
    /// Disposes the designer components, then lets the form dispose its controls.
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
    /// Designer layout. Besides sizes and images, it attaches the handlers for the wall pictures,
    /// the parameter controls, the menus, the timers, the panel's paint and mouse events, the
    /// resize event, and it sets timerUserDim to one second.
    /// </summary>
    private void InitializeComponent()
    {
        this.components = new System.ComponentModel.Container();
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_CalculPRE));
        this.labelLLiaison = new System.Windows.Forms.Label();
        this.panelLLiaison = new System.Windows.Forms.Panel();
        this.labelLTec = new System.Windows.Forms.Label();
        this.panelLTec = new System.Windows.Forms.Panel();
        this.pictureBoxMurGauche = new System.Windows.Forms.PictureBox();
        this.pictureBoxMurHaut = new System.Windows.Forms.PictureBox();
        this.pictureBoxMurDroite = new System.Windows.Forms.PictureBox();
        this.pictureBoxMurBas = new System.Windows.Forms.PictureBox();
        this.panelVolume = new System.Windows.Forms.Panel();
        this.btConfigAuto = new System.Windows.Forms.Button();
        this.labelErreur = new System.Windows.Forms.Label();
        this.groupBoxPlinthes = new System.Windows.Forms.GroupBox();
        this.checkBoxPlinthes = new System.Windows.Forms.CheckBox();
        this.uC_Planchers1 = new UC_Planchers();
        this.uC_Liaison1 = new UC_Liaison();
        this.uC_Prix_Param1 = new UC_Prix_Param();
        this.uC_PRE_Param1 = new UC_PRE_Param();
        this.groupBoxLegende = new System.Windows.Forms.GroupBox();
        this.panel2 = new System.Windows.Forms.Panel();
        this.labelLegende9 = new System.Windows.Forms.Label();
        this.labelLegende8 = new System.Windows.Forms.Label();
        this.labelLegende7 = new System.Windows.Forms.Label();
        this.pb_Legende = new System.Windows.Forms.PictureBox();
        this.labelLegende6 = new System.Windows.Forms.Label();
        this.labelLegende1 = new System.Windows.Forms.Label();
        this.labelLegende5 = new System.Windows.Forms.Label();
        this.labelLegende2 = new System.Windows.Forms.Label();
        this.labelLegende4 = new System.Windows.Forms.Label();
        this.labelLegende3 = new System.Windows.Forms.Label();
        this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
        this.panel6 = new System.Windows.Forms.Panel();
        this.label1 = new System.Windows.Forms.Label();
        this.panelLPre = new System.Windows.Forms.Panel();
        this.lb_Responsabilite = new System.Windows.Forms.Label();
        this.bt_Annuler = new System.Windows.Forms.Button();
        this.bt_Valider = new System.Windows.Forms.Button();
        this.contextMenuStripRangee = new System.Windows.Forms.ContextMenuStrip(this.components);
        this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
        this.ajouterTourechafRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.ajouterLiaisonRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.ajouterVideRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.ajouterMurRangeeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.panel3 = new System.Windows.Forms.Panel();
        this.groupBoxDec = new System.Windows.Forms.GroupBox();
        this.labelValTonnageTour = new System.Windows.Forms.Label();
        this.labelTonnageTour = new System.Windows.Forms.Label();
        this.labelValPoidsVol = new System.Windows.Forms.Label();
        this.labelPoidsVol = new System.Windows.Forms.Label();
        this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
        this.label_mm2 = new System.Windows.Forms.Label();
        this.label_m = new System.Windows.Forms.Label();
        this.labelVal_mm2PP = new System.Windows.Forms.Label();
        this.labelVal_mPP = new System.Windows.Forms.Label();
        this.labelNbPP = new System.Windows.Forms.Label();
        this.panel4 = new System.Windows.Forms.Panel();
        this.uC_VerifGlobal1 = new UC_VerifGlobal();
        this.uC_Prix1 = new UC_Prix();
        this.uC_VerifTour1 = new UC_VerifTour();
        this.uC_VerifPoutrellesPrimaires = new UC_VerifPoutrelles();
        this.buttonNoteCalcul = new System.Windows.Forms.Button();
        this.rb_DessinAuto = new System.Windows.Forms.RadioButton();
        this.rb_DessinManu = new System.Windows.Forms.RadioButton();
        this.contextMenuStripMaille = new System.Windows.Forms.ContextMenuStrip(this.components);
        this.rotationPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.ajouterPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.timerResize = new System.Windows.Forms.Timer(this.components);
        this.saveFileDialogNoteCalcul = new System.Windows.Forms.SaveFileDialog();
        this.timerUserDim = new System.Windows.Forms.Timer(this.components);
        this.panelStruct = new DoubleBufferedPanel();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurGauche)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurHaut)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurDroite)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurBas)).BeginInit();
        this.panelVolume.SuspendLayout();
        this.groupBoxPlinthes.SuspendLayout();
        this.groupBoxLegende.SuspendLayout();
        this.panel2.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.pb_Legende)).BeginInit();
        this.panel6.SuspendLayout();
        this.contextMenuStripRangee.SuspendLayout();
        this.groupBoxDec.SuspendLayout();
        this.tableLayoutPanel1.SuspendLayout();
        this.panel4.SuspendLayout();
        this.contextMenuStripMaille.SuspendLayout();
        this.SuspendLayout();
        // 
        // labelLLiaison
        // 
        resources.ApplyResources(this.labelLLiaison, "labelLLiaison");
        this.labelLLiaison.BackColor = System.Drawing.Color.Transparent;
        this.labelLLiaison.Name = "labelLLiaison";
        // 
        // panelLLiaison
        // 
        this.panelLLiaison.BackgroundImage = global::Belsalix.Properties.Resources.legendeLiaison;
        this.panelLLiaison.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        resources.ApplyResources(this.panelLLiaison, "panelLLiaison");
        this.panelLLiaison.Name = "panelLLiaison";
        // 
        // labelLTec
        // 
        resources.ApplyResources(this.labelLTec, "labelLTec");
        this.labelLTec.BackColor = System.Drawing.Color.Transparent;
        this.labelLTec.Name = "labelLTec";
        // 
        // panelLTec
        // 
        this.panelLTec.BackgroundImage = global::Belsalix.Properties.Resources.legendeTec;
        this.panelLTec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        resources.ApplyResources(this.panelLTec, "panelLTec");
        this.panelLTec.Name = "panelLTec";
        // 
        // pictureBoxMurGauche
        // 
        this.pictureBoxMurGauche.BackColor = System.Drawing.Color.Transparent;
        this.pictureBoxMurGauche.Cursor = System.Windows.Forms.Cursors.Hand;
        this.pictureBoxMurGauche.Image = global::Belsalix.Properties.Resources.murGauche;
        resources.ApplyResources(this.pictureBoxMurGauche, "pictureBoxMurGauche");
        this.pictureBoxMurGauche.Name = "pictureBoxMurGauche";
        this.pictureBoxMurGauche.TabStop = false;
        this.pictureBoxMurGauche.Click += new System.EventHandler(this.pictureBoxMurGauche_Click);
        // 
        // pictureBoxMurHaut
        // 
        this.pictureBoxMurHaut.BackColor = System.Drawing.Color.Transparent;
        this.pictureBoxMurHaut.Cursor = System.Windows.Forms.Cursors.Hand;
        this.pictureBoxMurHaut.Image = global::Belsalix.Properties.Resources.murHaut;
        resources.ApplyResources(this.pictureBoxMurHaut, "pictureBoxMurHaut");
        this.pictureBoxMurHaut.Name = "pictureBoxMurHaut";
        this.pictureBoxMurHaut.TabStop = false;
        this.pictureBoxMurHaut.Click += new System.EventHandler(this.pictureBoxMurHaut_Click);
        // 
        // pictureBoxMurDroite
        // 
        resources.ApplyResources(this.pictureBoxMurDroite, "pictureBoxMurDroite");
        this.pictureBoxMurDroite.BackColor = System.Drawing.Color.Transparent;
        this.pictureBoxMurDroite.Cursor = System.Windows.Forms.Cursors.Hand;
        this.pictureBoxMurDroite.Image = global::Belsalix.Properties.Resources.murDroite;
        this.pictureBoxMurDroite.Name = "pictureBoxMurDroite";
        this.pictureBoxMurDroite.TabStop = false;
        this.pictureBoxMurDroite.Click += new System.EventHandler(this.pictureBoxMurDroite_Click);
        // 
        // pictureBoxMurBas
        // 
        resources.ApplyResources(this.pictureBoxMurBas, "pictureBoxMurBas");
        this.pictureBoxMurBas.BackColor = System.Drawing.Color.Transparent;
        this.pictureBoxMurBas.Cursor = System.Windows.Forms.Cursors.Hand;
        this.pictureBoxMurBas.Image = global::Belsalix.Properties.Resources.murBas;
        this.pictureBoxMurBas.Name = "pictureBoxMurBas";
        this.pictureBoxMurBas.TabStop = false;
        this.pictureBoxMurBas.Click += new System.EventHandler(this.pictureBoxMurBas_Click);
        // 
        // panelVolume
        // 
        resources.ApplyResources(this.panelVolume, "panelVolume");
        this.panelVolume.BackColor = System.Drawing.Color.Transparent;
        this.panelVolume.Controls.Add(this.btConfigAuto);
        this.panelVolume.Controls.Add(this.labelErreur);
        this.panelVolume.Controls.Add(this.groupBoxPlinthes);
        this.panelVolume.Controls.Add(this.uC_Planchers1);
        this.panelVolume.Controls.Add(this.uC_Liaison1);
        this.panelVolume.Controls.Add(this.uC_Prix_Param1);
        this.panelVolume.Controls.Add(this.uC_PRE_Param1);
        this.panelVolume.Controls.Add(this.groupBoxLegende);
        this.panelVolume.Name = "panelVolume";
        // 
        // btConfigAuto
        // 
        this.btConfigAuto.BackColor = System.Drawing.Color.White;
        resources.ApplyResources(this.btConfigAuto, "btConfigAuto");
        this.btConfigAuto.Name = "btConfigAuto";
        this.btConfigAuto.UseVisualStyleBackColor = false;
        this.btConfigAuto.Click += new System.EventHandler(this.btConfigAuto_Click);
        // 
        // labelErreur
        // 
        resources.ApplyResources(this.labelErreur, "labelErreur");
        this.labelErreur.BackColor = System.Drawing.Color.White;
        this.labelErreur.ForeColor = System.Drawing.Color.Red;
        this.labelErreur.Name = "labelErreur";
        // 
        // groupBoxPlinthes
        // 
        this.groupBoxPlinthes.Controls.Add(this.checkBoxPlinthes);
        resources.ApplyResources(this.groupBoxPlinthes, "groupBoxPlinthes");
        this.groupBoxPlinthes.Name = "groupBoxPlinthes";
        this.groupBoxPlinthes.TabStop = false;
        // 
        // checkBoxPlinthes
        // 
        resources.ApplyResources(this.checkBoxPlinthes, "checkBoxPlinthes");
        this.checkBoxPlinthes.Name = "checkBoxPlinthes";
        this.checkBoxPlinthes.UseVisualStyleBackColor = true;
        // 
        // uC_Planchers1
        // 
        this.uC_Planchers1.isGc = false;
        this.uC_Planchers1.isPlatelage = false;
        resources.ApplyResources(this.uC_Planchers1, "uC_Planchers1");
        this.uC_Planchers1.Name = "uC_Planchers1";
        this.uC_Planchers1.ParamChanged += new System.EventHandler(this.uC_Planchers1_ParamChanged);
        // 
        // uC_Liaison1
        // 
        resources.ApplyResources(this.uC_Liaison1, "uC_Liaison1");
        this.uC_Liaison1.Name = "uC_Liaison1";
        this.uC_Liaison1.ParamChanged += new System.EventHandler(this.uC_Liaison1_ParamChanged);
        // 
        // uC_Prix_Param1
        // 
        resources.ApplyResources(this.uC_Prix_Param1, "uC_Prix_Param1");
        this.uC_Prix_Param1.Name = "uC_Prix_Param1";
        this.uC_Prix_Param1.ParamChanged += new System.EventHandler(this.uC_Prix_Param1_ParamChanged);
        // 
        // uC_PRE_Param1
        // 
        this.uC_PRE_Param1.isPreParam = false;
        resources.ApplyResources(this.uC_PRE_Param1, "uC_PRE_Param1");
        this.uC_PRE_Param1.Name = "uC_PRE_Param1";
        // 
        // groupBoxLegende
        // 
        this.groupBoxLegende.Controls.Add(this.panel2);
        resources.ApplyResources(this.groupBoxLegende, "groupBoxLegende");
        this.groupBoxLegende.Name = "groupBoxLegende";
        this.groupBoxLegende.TabStop = false;
        // 
        // panel2
        // 
        this.panel2.BackColor = System.Drawing.Color.White;
        this.panel2.Controls.Add(this.labelLegende9);
        this.panel2.Controls.Add(this.labelLegende8);
        this.panel2.Controls.Add(this.labelLegende7);
        this.panel2.Controls.Add(this.pb_Legende);
        this.panel2.Controls.Add(this.labelLegende6);
        this.panel2.Controls.Add(this.labelLegende1);
        this.panel2.Controls.Add(this.labelLegende5);
        this.panel2.Controls.Add(this.labelLegende2);
        this.panel2.Controls.Add(this.labelLegende4);
        this.panel2.Controls.Add(this.labelLegende3);
        resources.ApplyResources(this.panel2, "panel2");
        this.panel2.Name = "panel2";
        // 
        // labelLegende9
        // 
        resources.ApplyResources(this.labelLegende9, "labelLegende9");
        this.labelLegende9.Name = "labelLegende9";
        // 
        // labelLegende8
        // 
        resources.ApplyResources(this.labelLegende8, "labelLegende8");
        this.labelLegende8.Name = "labelLegende8";
        // 
        // labelLegende7
        // 
        resources.ApplyResources(this.labelLegende7, "labelLegende7");
        this.labelLegende7.Name = "labelLegende7";
        // 
        // pb_Legende
        // 
        resources.ApplyResources(this.pb_Legende, "pb_Legende");
        this.pb_Legende.Name = "pb_Legende";
        this.pb_Legende.TabStop = false;
        // 
        // labelLegende6
        // 
        resources.ApplyResources(this.labelLegende6, "labelLegende6");
        this.labelLegende6.Name = "labelLegende6";
        // 
        // labelLegende1
        // 
        resources.ApplyResources(this.labelLegende1, "labelLegende1");
        this.labelLegende1.Name = "labelLegende1";
        // 
        // labelLegende5
        // 
        resources.ApplyResources(this.labelLegende5, "labelLegende5");
        this.labelLegende5.Name = "labelLegende5";
        // 
        // labelLegende2
        // 
        resources.ApplyResources(this.labelLegende2, "labelLegende2");
        this.labelLegende2.Name = "labelLegende2";
        // 
        // labelLegende4
        // 
        resources.ApplyResources(this.labelLegende4, "labelLegende4");
        this.labelLegende4.Name = "labelLegende4";
        // 
        // labelLegende3
        // 
        resources.ApplyResources(this.labelLegende3, "labelLegende3");
        this.labelLegende3.Name = "labelLegende3";
        // 
        // toolTip1
        // 
        this.toolTip1.AutoPopDelay = 10000;
        this.toolTip1.InitialDelay = 500;
        this.toolTip1.ReshowDelay = 100;
        // 
        // panel6
        // 
        resources.ApplyResources(this.panel6, "panel6");
        this.panel6.BackColor = System.Drawing.Color.White;
        this.panel6.Controls.Add(this.label1);
        this.panel6.Controls.Add(this.panelLTec);
        this.panel6.Controls.Add(this.labelLTec);
        this.panel6.Controls.Add(this.panelLLiaison);
        this.panel6.Controls.Add(this.labelLLiaison);
        this.panel6.Controls.Add(this.panelLPre);
        this.panel6.Name = "panel6";
        // 
        // label1
        // 
        resources.ApplyResources(this.label1, "label1");
        this.label1.BackColor = System.Drawing.Color.Transparent;
        this.label1.Name = "label1";
        // 
        // panelLPre
        // 
        this.panelLPre.BackColor = System.Drawing.Color.White;
        this.panelLPre.BackgroundImage = global::Belsalix.Properties.Resources.legendepre;
        resources.ApplyResources(this.panelLPre, "panelLPre");
        this.panelLPre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        this.panelLPre.Name = "panelLPre";
        // 
        // lb_Responsabilite
        // 
        resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
        this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(239, 77, 63);
        this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
        this.lb_Responsabilite.Name = "lb_Responsabilite";
        // 
        // bt_Annuler
        // 
        resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
        this.bt_Annuler.BackColor = System.Drawing.Color.White;
        this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.bt_Annuler.Image = global::Belsalix.Properties.Resources.annuler;
        this.bt_Annuler.Name = "bt_Annuler";
        this.bt_Annuler.UseVisualStyleBackColor = false;
        this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
        // 
        // bt_Valider
        // 
        resources.ApplyResources(this.bt_Valider, "bt_Valider");
        this.bt_Valider.BackColor = System.Drawing.Color.White;
        this.bt_Valider.Image = global::Belsalix.Properties.Resources.ok_32;
        this.bt_Valider.Name = "bt_Valider";
        this.bt_Valider.UseVisualStyleBackColor = false;
        this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
        // 
        // contextMenuStripRangee
        // 
        this.contextMenuStripRangee.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.toolStripSeparator3,
        this.ajouterTourechafRangeeToolStripMenuItem,
        this.ajouterLiaisonRangeeToolStripMenuItem,
        this.ajouterVideRangeeToolStripMenuItem,
        this.ajouterMurRangeeToolStripMenuItem});
        this.contextMenuStripRangee.Name = "contextMenuStripRangee";
        resources.ApplyResources(this.contextMenuStripRangee, "contextMenuStripRangee");
        // 
        // toolStripSeparator3
        // 
        this.toolStripSeparator3.Name = "toolStripSeparator3";
        resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
        // 
        // ajouterTourechafRangeeToolStripMenuItem
        // 
        this.ajouterTourechafRangeeToolStripMenuItem.Image = global::Belsalix.Properties.Resources.tecV;
        this.ajouterTourechafRangeeToolStripMenuItem.Name = "ajouterTourechafRangeeToolStripMenuItem";
        resources.ApplyResources(this.ajouterTourechafRangeeToolStripMenuItem, "ajouterTourechafRangeeToolStripMenuItem");
        this.ajouterTourechafRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterTourechafRangeeToolStripMenuItem_Click);
        // 
        // ajouterLiaisonRangeeToolStripMenuItem
        // 
        this.ajouterLiaisonRangeeToolStripMenuItem.Image = global::Belsalix.Properties.Resources.liaisonV;
        this.ajouterLiaisonRangeeToolStripMenuItem.Name = "ajouterLiaisonRangeeToolStripMenuItem";
        resources.ApplyResources(this.ajouterLiaisonRangeeToolStripMenuItem, "ajouterLiaisonRangeeToolStripMenuItem");
        this.ajouterLiaisonRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterLiaisonRangeeToolStripMenuItem_Click);
        // 
        // ajouterVideRangeeToolStripMenuItem
        // 
        this.ajouterVideRangeeToolStripMenuItem.Image = global::Belsalix.Properties.Resources.videV;
        this.ajouterVideRangeeToolStripMenuItem.Name = "ajouterVideRangeeToolStripMenuItem";
        resources.ApplyResources(this.ajouterVideRangeeToolStripMenuItem, "ajouterVideRangeeToolStripMenuItem");
        this.ajouterVideRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterVideRangeeToolStripMenuItem_Click);
        // 
        // ajouterMurRangeeToolStripMenuItem
        // 
        this.ajouterMurRangeeToolStripMenuItem.Image = global::Belsalix.Properties.Resources.murV;
        this.ajouterMurRangeeToolStripMenuItem.Name = "ajouterMurRangeeToolStripMenuItem";
        resources.ApplyResources(this.ajouterMurRangeeToolStripMenuItem, "ajouterMurRangeeToolStripMenuItem");
        this.ajouterMurRangeeToolStripMenuItem.Click += new System.EventHandler(this.ajouterMurRangeeToolStripMenuItem_Click);
        // 
        // panel3
        // 
        this.panel3.BackColor = System.Drawing.Color.BurlyWood;
        this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        resources.ApplyResources(this.panel3, "panel3");
        this.panel3.Name = "panel3";
        // 
        // groupBoxDec
        // 
        this.groupBoxDec.Controls.Add(this.labelValTonnageTour);
        this.groupBoxDec.Controls.Add(this.labelTonnageTour);
        this.groupBoxDec.Controls.Add(this.labelValPoidsVol);
        this.groupBoxDec.Controls.Add(this.labelPoidsVol);
        this.groupBoxDec.Controls.Add(this.tableLayoutPanel1);
        resources.ApplyResources(this.groupBoxDec, "groupBoxDec");
        this.groupBoxDec.Name = "groupBoxDec";
        this.groupBoxDec.TabStop = false;
        // 
        // labelValTonnageTour
        // 
        resources.ApplyResources(this.labelValTonnageTour, "labelValTonnageTour");
        this.labelValTonnageTour.Name = "labelValTonnageTour";
        // 
        // labelTonnageTour
        // 
        resources.ApplyResources(this.labelTonnageTour, "labelTonnageTour");
        this.labelTonnageTour.Name = "labelTonnageTour";
        // 
        // labelValPoidsVol
        // 
        resources.ApplyResources(this.labelValPoidsVol, "labelValPoidsVol");
        this.labelValPoidsVol.Name = "labelValPoidsVol";
        // 
        // labelPoidsVol
        // 
        resources.ApplyResources(this.labelPoidsVol, "labelPoidsVol");
        this.labelPoidsVol.Name = "labelPoidsVol";
        // 
        // tableLayoutPanel1
        // 
        resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
        this.tableLayoutPanel1.Controls.Add(this.label_mm2, 1, 0);
        this.tableLayoutPanel1.Controls.Add(this.label_m, 2, 0);
        this.tableLayoutPanel1.Controls.Add(this.labelVal_mm2PP, 1, 1);
        this.tableLayoutPanel1.Controls.Add(this.labelVal_mPP, 2, 1);
        this.tableLayoutPanel1.Controls.Add(this.labelNbPP, 0, 1);
        this.tableLayoutPanel1.Name = "tableLayoutPanel1";
        // 
        // label_mm2
        // 
        resources.ApplyResources(this.label_mm2, "label_mm2");
        this.label_mm2.Name = "label_mm2";
        // 
        // label_m
        // 
        resources.ApplyResources(this.label_m, "label_m");
        this.label_m.Name = "label_m";
        // 
        // labelVal_mm2PP
        // 
        resources.ApplyResources(this.labelVal_mm2PP, "labelVal_mm2PP");
        this.labelVal_mm2PP.Name = "labelVal_mm2PP";
        // 
        // labelVal_mPP
        // 
        resources.ApplyResources(this.labelVal_mPP, "labelVal_mPP");
        this.labelVal_mPP.Name = "labelVal_mPP";
        // 
        // labelNbPP
        // 
        resources.ApplyResources(this.labelNbPP, "labelNbPP");
        this.labelNbPP.Name = "labelNbPP";
        // 
        // panel4
        // 
        resources.ApplyResources(this.panel4, "panel4");
        this.panel4.Controls.Add(this.panel3);
        this.panel4.Controls.Add(this.uC_VerifGlobal1);
        this.panel4.Controls.Add(this.uC_Prix1);
        this.panel4.Controls.Add(this.groupBoxDec);
        this.panel4.Controls.Add(this.uC_VerifTour1);
        this.panel4.Controls.Add(this.uC_VerifPoutrellesPrimaires);
        this.panel4.Name = "panel4";
        // 
        // uC_VerifGlobal1
        // 
        resources.ApplyResources(this.uC_VerifGlobal1, "uC_VerifGlobal1");
        this.uC_VerifGlobal1.Name = "uC_VerifGlobal1";
        // 
        // uC_Prix1
        // 
        resources.ApplyResources(this.uC_Prix1, "uC_Prix1");
        this.uC_Prix1.Name = "uC_Prix1";
        // 
        // uC_VerifTour1
        // 
        resources.ApplyResources(this.uC_VerifTour1, "uC_VerifTour1");
        this.uC_VerifTour1.Name = "uC_VerifTour1";
        // 
        // uC_VerifPoutrellesPrimaires
        // 
        resources.ApplyResources(this.uC_VerifPoutrellesPrimaires, "uC_VerifPoutrellesPrimaires");
        this.uC_VerifPoutrellesPrimaires.Name = "uC_VerifPoutrellesPrimaires";
        this.uC_VerifPoutrellesPrimaires.text = "Vérification poutrelles primaires";
        // 
        // buttonNoteCalcul
        // 
        resources.ApplyResources(this.buttonNoteCalcul, "buttonNoteCalcul");
        this.buttonNoteCalcul.BackColor = System.Drawing.Color.White;
        this.buttonNoteCalcul.Name = "buttonNoteCalcul";
        this.buttonNoteCalcul.UseVisualStyleBackColor = false;
        this.buttonNoteCalcul.Click += new System.EventHandler(this.buttonNoteCalcul_Click);
        // 
        // rb_DessinAuto
        // 
        resources.ApplyResources(this.rb_DessinAuto, "rb_DessinAuto");
        this.rb_DessinAuto.BackColor = System.Drawing.Color.White;
        this.rb_DessinAuto.Name = "rb_DessinAuto";
        this.rb_DessinAuto.TabStop = true;
        this.rb_DessinAuto.UseVisualStyleBackColor = false;
        this.rb_DessinAuto.CheckedChanged += new System.EventHandler(this.rb_DessinAutoManu_CheckedChanged);
        // 
        // rb_DessinManu
        // 
        resources.ApplyResources(this.rb_DessinManu, "rb_DessinManu");
        this.rb_DessinManu.BackColor = System.Drawing.Color.White;
        this.rb_DessinManu.Name = "rb_DessinManu";
        this.rb_DessinManu.TabStop = true;
        this.rb_DessinManu.UseVisualStyleBackColor = false;
        this.rb_DessinManu.CheckedChanged += new System.EventHandler(this.rb_DessinAutoManu_CheckedChanged);
        // 
        // contextMenuStripMaille
        // 
        this.contextMenuStripMaille.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.rotationPlancherToolStripMenuItem,
        this.ajouterPlancherToolStripMenuItem});
        this.contextMenuStripMaille.Name = "contextMenuStripMaille";
        resources.ApplyResources(this.contextMenuStripMaille, "contextMenuStripMaille");
        // 
        // rotationPlancherToolStripMenuItem
        // 
        this.rotationPlancherToolStripMenuItem.Image = global::Belsalix.Properties.Resources.rotatMailleV;
        this.rotationPlancherToolStripMenuItem.Name = "rotationPlancherToolStripMenuItem";
        resources.ApplyResources(this.rotationPlancherToolStripMenuItem, "rotationPlancherToolStripMenuItem");
        this.rotationPlancherToolStripMenuItem.Click += new System.EventHandler(this.rotationPlancherToolStripMenuItem_Click);
        // 
        // ajouterPlancherToolStripMenuItem
        // 
        this.ajouterPlancherToolStripMenuItem.Image = global::Belsalix.Properties.Resources.mailleNpl;
        this.ajouterPlancherToolStripMenuItem.Name = "ajouterPlancherToolStripMenuItem";
        resources.ApplyResources(this.ajouterPlancherToolStripMenuItem, "ajouterPlancherToolStripMenuItem");
        this.ajouterPlancherToolStripMenuItem.Click += new System.EventHandler(this.ajouterPlancherToolStripMenuItem_Click);
        // 
        // timerResize
        // 
        this.timerResize.Tick += new System.EventHandler(this.timerResize_Tick);
        // 
        // saveFileDialogNoteCalcul
        // 
        this.saveFileDialogNoteCalcul.DefaultExt = "docx";
        resources.ApplyResources(this.saveFileDialogNoteCalcul, "saveFileDialogNoteCalcul");
        // 
        // timerUserDim
        // 
        this.timerUserDim.Interval = 1000;
        this.timerUserDim.Tick += new System.EventHandler(this.timerUserDim_Tick);
        // 
        // panelStruct
        // 
        resources.ApplyResources(this.panelStruct, "panelStruct");
        this.panelStruct.BackColor = System.Drawing.Color.White;
        this.panelStruct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.panelStruct.Name = "panelStruct";
        this.panelStruct.Paint += new System.Windows.Forms.PaintEventHandler(this.panelStruct_Paint);
        this.panelStruct.MouseClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseClick);
        this.panelStruct.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseDoubleClick);
        // 
        // FM_CalculPRE
        // 
        resources.ApplyResources(this, "$this");
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.CancelButton = this.bt_Annuler;
        this.Controls.Add(this.rb_DessinManu);
        this.Controls.Add(this.rb_DessinAuto);
        this.Controls.Add(this.buttonNoteCalcul);
        this.Controls.Add(this.panel4);
        this.Controls.Add(this.bt_Annuler);
        this.Controls.Add(this.bt_Valider);
        this.Controls.Add(this.lb_Responsabilite);
        this.Controls.Add(this.panelStruct);
        this.Controls.Add(this.panelVolume);
        this.Controls.Add(this.pictureBoxMurBas);
        this.Controls.Add(this.pictureBoxMurDroite);
        this.Controls.Add(this.pictureBoxMurHaut);
        this.Controls.Add(this.pictureBoxMurGauche);
        this.Controls.Add(this.panel6);
        this.DoubleBuffered = true;
        this.Name = "FM_CalculPRE";
        this.ShowInTaskbar = false;
        this.Resize += new System.EventHandler(this.FM_Volume_Resize);
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurGauche)).EndInit();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurHaut)).EndInit();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurDroite)).EndInit();
        ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMurBas)).EndInit();
        this.panelVolume.ResumeLayout(false);
        this.panelVolume.PerformLayout();
        this.groupBoxPlinthes.ResumeLayout(false);
        this.groupBoxPlinthes.PerformLayout();
        this.groupBoxLegende.ResumeLayout(false);
        this.panel2.ResumeLayout(false);
        this.panel2.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.pb_Legende)).EndInit();
        this.panel6.ResumeLayout(false);
        this.panel6.PerformLayout();
        this.contextMenuStripRangee.ResumeLayout(false);
        this.groupBoxDec.ResumeLayout(false);
        this.groupBoxDec.PerformLayout();
        this.tableLayoutPanel1.ResumeLayout(false);
        this.tableLayoutPanel1.PerformLayout();
        this.panel4.ResumeLayout(false);
        this.contextMenuStripMaille.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    #endregion
}
