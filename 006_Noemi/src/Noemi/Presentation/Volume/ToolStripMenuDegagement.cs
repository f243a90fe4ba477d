/*
 * Builds the clearance submenu for a selected row within its list of rows, and applies the choice
 * made in it. The caller runs majToolStripMenuDegagement before showing the menu; it stores the
 * row, its neighbours and the floor height, sets the title and fills the first level. Hovering an
 * item fills its own submenu lazily and records the choice in shared fields (iDeg, then
 * idTypeDeg). Those fields are read when a height is clicked and applied to the rows. End is
 * raised after a height or "none" is applied.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Resources;
using System.Reflection;

namespace Noemi.Presentation.Volume {
    public class ToolStripMenuDegagement {
        #region Gestion des traductions
        /// <summary>
        /// Every menu text is read through this manager from the assembly's translation resources.
        /// </summary>
        protected ResourceManager maRM = null;
        #endregion

        /// <summary>
        /// End lets the owner react once a clearance choice has been applied. OnEnd does nothing
        /// when there are no subscribers.
        /// </summary>
        public delegate void ToolStripMenuDegagement_End(object sender, EventArgs e);
        public event ToolStripMenuDegagement_End End;
        protected virtual void OnEnd() {
            if (End != null)
                End(this, new EventArgs());
        }

        /// <summary>
        /// This is the parent item supplied by the caller; its Text and DropDownItems are rewritten
        /// on every update. The fixed items below are created once in the constructor and reused.
        /// </summary>
        private ToolStripMenuItem degagementToolStripMenuItem;
        private ToolStripMenuItem degAucunToolStripMenuItem;
        private ToolStripMenuItem deg1mailleToolStripMenuItem;
        private ToolStripMenuItem deg2mailleFirstToolStripMenuItem;
        private ToolStripMenuItem deg2mailleLastToolStripMenuItem;
        private ToolStripMenuItem degMDToolStripMenuItem;
        private ToolStripMenuItem degPoutreToolStripMenuItem;

        private InfoRangee iRangee;
        /// <summary>
        /// Both neighbours stay null unless the selected row lies strictly inside the list.
        /// </summary>
        private InfoRangee iRangeePrecedent;
        private InfoRangee iRangeeSuivant;

        private List<InfoRangee> listRangee;

        private decimal hauteurPlancher;

        /// <summary>
        /// iDeg is set by hovering a first-level option. idTypeDeg is 0 or 1 from hovering the
        /// diagonal or beam item, or is forced to 0 when the dimensions do not match. Both are read
        /// later by getHauteurDeg and majMaille.
        /// </summary>
        private InfoDeg iDeg;
        private int idTypeDeg;

        private enum InfoDeg { DegNull, Deg1Maille, DegPrecedent, DegSuivant };

        /// <summary>
        /// Only "none" gets a Click handler. The other items fill their submenus on MouseEnter, and
        /// the clickable height items are made in getHauteurDeg.
        /// </summary>
        public ToolStripMenuDegagement(ToolStripMenuItem degagementToolStripMenuItem) {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            this.degagementToolStripMenuItem = degagementToolStripMenuItem;

            degAucunToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("Aucun").ToLower());
            deg1mailleToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("UneMaille"));
            deg2mailleFirstToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("MaillePrev"));
            deg2mailleLastToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("MailleNext"));
            degMDToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("MoiseDiago"));
            degPoutreToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("Poutre"));

            degAucunToolStripMenuItem.Click += new EventHandler(degAucunToolStripMenuItem_Click);
            deg1mailleToolStripMenuItem.MouseEnter += new EventHandler(deg1mailleToolStripMenuItem_MouseEnter);
            deg2mailleLastToolStripMenuItem.MouseEnter += new EventHandler(deg2mailleLastToolStripMenuItem_MouseEnter);
            deg2mailleFirstToolStripMenuItem.MouseEnter += new EventHandler(deg2mailleFirstToolStripMenuItem_MouseEnter);
            degMDToolStripMenuItem.MouseEnter += new EventHandler(degMDToolStripMenuItem_MouseEnter);
            degPoutreToolStripMenuItem.MouseEnter += new EventHandler(degPoutreToolStripMenuItem_MouseEnter);
        }

        #region Mise a jour du ToolStrip

        /// <summary>
        /// IndexOf gives -1 for a row not in the list, which fails the position test below and
        /// leaves no neighbours.
        /// </summary>
        public void majToolStripMenuDegagement(InfoRangee iRangee, List<InfoRangee> listRangee, decimal hauteurPlancher) {
            this.hauteurPlancher = hauteurPlancher;

            this.iRangee = iRangee;
            this.iRangeePrecedent = null;
            this.iRangeeSuivant = null;
            this.listRangee = listRangee;

            int pos = listRangee.IndexOf(iRangee);

            // With four rows, positions 0 and 3 get no neighbours, and position 1 gets rows 0 and
            // 2.
            if (pos > 0 && pos < listRangee.Count - 1) {
                iRangeePrecedent = listRangee[pos - 1];
                iRangeeSuivant = listRangee[pos + 1];
            }

            // The title reads neighbour flags, so the neighbours are set first; an end row still
            // holding a clearance (the row beside it removed) has none.
            degagementToolStripMenuItem.Text = getStrDeg();

            //Initialisation des menu
            degagementToolStripMenuItem.DropDownItems.Clear();
            degagementToolStripMenuItem.DropDownItems.AddRange(initTypeDegRangeeToolStripMenu());
        }

        /// <summary>
        /// "None" is always offered; the other options only appear for an inner row. With five
        /// rows, position 1 offers one mesh and next, position 2 offers both two-mesh options, and
        /// position 3 offers one mesh and previous.
        /// </summary>
        private ToolStripMenuItem[] initTypeDegRangeeToolStripMenu() {
            List<ToolStripMenuItem> listToolStripMenuItem = new List<ToolStripMenuItem>();
            listToolStripMenuItem.Add(degAucunToolStripMenuItem);

            int pos = listRangee.IndexOf(iRangee);

            if (pos > 0 && pos < listRangee.Count - 1) {
                listToolStripMenuItem.Add(deg1mailleToolStripMenuItem);

                // This test ensures that listRangee[pos + 2], read by majMaille for the next
                // option, exists; the test below likewise ensures pos - 2 is at least 0.
                if (pos + 1 < listRangee.Count - 1)
                    listToolStripMenuItem.Add(deg2mailleLastToolStripMenuItem);
                if (pos - 1 > 0)
                    listToolStripMenuItem.Add(deg2mailleFirstToolStripMenuItem);
            }

            return listToolStripMenuItem.ToArray();
        }

        /// <summary>
        /// The diagonal and beam types are offered only when the neighbour and the selected row
        /// share dimension id 6, 7 or 8. For example, both at 7 gives the two type items, while 6
        /// against 7 skips straight to heights.
        /// </summary>
        private ToolStripMenuItem[] getTypeDeg(int idDimensionExt) {
            List<ToolStripMenuItem> list = new List<ToolStripMenuItem>();

            if (idDimensionExt == 6
                    && iRangee.idDimension == 6
                || idDimensionExt == 7
                    && iRangee.idDimension == 7
                || idDimensionExt == 8
                    && iRangee.idDimension == 8) {
                list.Add(degMDToolStripMenuItem);
                list.Add(degPoutreToolStripMenuItem);
            } else {
                // This must be set before getHauteurDeg, because it picks the step from idTypeDeg.
                idTypeDeg = 0;
                return getHauteurDeg();
            }

            return list.ToArray();
        }

        /// <summary>
        /// The first entry is a disabled label, followed by heights counting down while above zero.
        /// A one-mesh clearance or type 0 uses step 2 from floor height minus 2.5, so 7 gives 4.5,
        /// 2.5 and 0.5. Type 1 uses step 0.5 from floor height minus 0.5, so 2 gives 1.5, 1.0 and
        /// 0.5. A floor of 2.5 or less in the first mode leaves only the label.
        /// </summary>
        private ToolStripMenuItem[] getHauteurDeg() {
            List<ToolStripMenuItem> list = new List<ToolStripMenuItem>();

            decimal decrement, maxHauteurDeg;
            if (idTypeDeg == 0 || iDeg == InfoDeg.Deg1Maille) {
                decrement = 2M; // Décrément
                maxHauteurDeg = hauteurPlancher - 2.5M;
            } else {
                decrement = 0.5M; // Décrément
                maxHauteurDeg = hauteurPlancher - 0.5M;
            }

            ToolStripMenuItem str = new ToolStripMenuItem();
            str.Text = maRM.GetString("Hauteur");
            str.Enabled = false;
            list.Add(str);

            for (decimal i = maxHauteurDeg; i > 0; i -= decrement) {
                ToolStripMenuItem hauteurDeg = new ToolStripMenuItem();
                // The boxed decimal in Tag is what the click handler unboxes. The text uses the
                // decimal's current-culture formatting.
                hauteurDeg.Text = i + "m";
                hauteurDeg.Tag = i;
                hauteurDeg.Click += new EventHandler(degDimMailleToolStripMenuItem_Click);
                list.Add(hauteurDeg);
            }

            return list.ToArray();
        }

        #endregion

        #region Gestion des événements
        #region Mise a jour de la maille indiqué par le tooltip

        /// <summary>
        /// This only acts on a row with both neighbours. For one mesh, it clears any clearance on
        /// the two neighbours and then adds a plain clearance with this height. For previous or
        /// next, it clears the row two steps away on that side and adds a clearance of type
        /// idTypeDeg linked to that neighbour.
        /// </summary>
        private void majMaille(decimal hauteurDeg) {
            // Gestion des dégagements
            int pos = listRangee.IndexOf(iRangee);
            if (pos > 0 && pos < listRangee.Count - 1) {
                if (iDeg == InfoDeg.Deg1Maille) {
                    if (iRangeePrecedent.isDegagement)
                        iRangeePrecedent.rmDegagement();
                    if (iRangeeSuivant.isDegagement)
                        iRangeeSuivant.rmDegagement();
                    iRangee.addDegagement(hauteurDeg);
                } else if (iDeg == InfoDeg.DegPrecedent) {
                    // This index is valid because the previous option is only listed when pos - 1
                    // > 0.
                    InfoRangee iRangee2 = listRangee[pos - 2];
                    if (iRangee2.isDegagement)
                        iRangee2.rmDegagement();
                    iRangee.addDegagement(hauteurDeg, idTypeDeg, iRangeePrecedent);
                } else if (iDeg == InfoDeg.DegSuivant) {
                    InfoRangee iRangee2 = listRangee[pos + 2];
                    if (iRangee2.isDegagement)
                        iRangee2.rmDegagement();
                    iRangee.addDegagement(hauteurDeg, idTypeDeg, iRangeeSuivant);
                }
            }
        }

        #region Gestion du tooltip

        /// <summary>
        /// The title reads "(prev/next type h=...m)", "(one mesh h=...m)" or "(none)". The previous
        /// neighbour is checked first, so it wins if both neighbours are flagged; type 0 shows as
        /// the diagonal and any other type as a beam.
        /// </summary>
        private string getStrDeg() {
            StringBuilder str = new StringBuilder();

            str.Append(maRM.GetString("Degagement"));
            str.Append(" (");

            if (iRangee.isDegagement) {
                if (iRangeePrecedent != null && iRangeePrecedent.isDegagement) {
                    str.Append(maRM.GetString("MaillePrev"));
                    str.Append(" ");
                    if (iRangee.idTypeDegagement == 0) {
                        str.Append(maRM.GetString("MoiseDiago"));
                    } else {
                        str.Append(maRM.GetString("Poutre"));
                    }

                    str.Append(" ");
                } else if (iRangeeSuivant != null && iRangeeSuivant.isDegagement) {
                    str.Append(maRM.GetString("MailleNext"));
                    str.Append(" ");
                    if (iRangee.idTypeDegagement == 0) {
                        str.Append(maRM.GetString("MoiseDiago"));
                    } else {
                        str.Append(maRM.GetString("Poutre"));
                    }

                    str.Append(" ");
                } else {
                    str.Append(maRM.GetString("UneMaille"));
                    str.Append(" ");
                }

                str.Append("h=");
                str.Append(iRangee.hauteurDegagement);
                str.Append("m");
            } else
                str.Append(maRM.GetString("Aucun").ToLower());
            str.Append(")");

            return str.ToString();
        }
        #endregion

        #endregion
        #endregion

        #region Gestion des MenuItem

        /// <summary>
        /// This removes only the selected row's clearance, leaving the neighbours untouched.
        /// </summary>
        private void degAucunToolStripMenuItem_Click(object sender, EventArgs e) {
            iDeg = InfoDeg.DegNull;
            iRangee.rmDegagement();

            OnEnd();
        }

        #region Gestion des dégagements de rangée
        /// <summary>
        /// Each hover clears and rebuilds the submenu, so the heights follow the current floor
        /// height and mode.
        /// </summary>
        private void deg1mailleToolStripMenuItem_MouseEnter(object sender, EventArgs e) {
            iDeg = InfoDeg.Deg1Maille;

            deg1mailleToolStripMenuItem.DropDownItems.Clear();
            deg1mailleToolStripMenuItem.DropDownItems.AddRange(getHauteurDeg());
        }

        private void deg2mailleLastToolStripMenuItem_MouseEnter(object sender, EventArgs e) {
            iDeg = InfoDeg.DegSuivant;

            deg2mailleLastToolStripMenuItem.DropDownItems.Clear();
            // iRangeeSuivant is null only for end rows, which never show this item, but the check
            // keeps the handler from failing.
            if (iRangeeSuivant != null)
                deg2mailleLastToolStripMenuItem.DropDownItems.AddRange(getTypeDeg(iRangeeSuivant.idDimension));
        }

        private void deg2mailleFirstToolStripMenuItem_MouseEnter(object sender, EventArgs e) {
            iDeg = InfoDeg.DegPrecedent;

            deg2mailleFirstToolStripMenuItem.DropDownItems.Clear();
            if (iRangeePrecedent != null)
                deg2mailleFirstToolStripMenuItem.DropDownItems.AddRange(getTypeDeg(iRangeePrecedent.idDimension));
        }

        /// <summary>
        /// idTypeDeg is recorded here and read both by getHauteurDeg just below and by majMaille on
        /// click.
        /// </summary>
        private void degMDToolStripMenuItem_MouseEnter(object sender, EventArgs e) {
            idTypeDeg = 0;

            degMDToolStripMenuItem.DropDownItems.Clear();
            degMDToolStripMenuItem.DropDownItems.AddRange(getHauteurDeg());
        }

        private void degPoutreToolStripMenuItem_MouseEnter(object sender, EventArgs e) {
            idTypeDeg = 1;

            degPoutreToolStripMenuItem.DropDownItems.Clear();
            degPoutreToolStripMenuItem.DropDownItems.AddRange(getHauteurDeg());
        }
        #endregion

        /// <summary>
        /// Only the height items carry this handler, and each one holds a decimal Tag; the disabled
        /// label has neither.
        /// </summary>
        private void degDimMailleToolStripMenuItem_Click(object sender, EventArgs e) {
            majMaille((decimal)(((ToolStripMenuItem)sender).Tag));

            OnEnd();
        }
        #endregion
    }
}
