/*
 * Builds and drives the clearance submenu for one bay in a list of bays, inside the dropdown of a
 * menu item the caller supplies. majToolStripMenuDegagement must run first: it records the bay,
 * its two neighbours, the list and the floor height, then rewrites the parent item's text and
 * first-level choices. Deeper levels are built on hover: a two-bay choice may offer brace or beam,
 * and each path ends in a list of heights. Hover handlers leave their choice in iDeg and
 * idTypeDeg. A later height click reads those values in majMaille and then raises End, while the
 * "none" click removes the current bay's clearance and raises End.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using MigraDoc.DocumentObjectModel.Tables;
using System.Resources;
using System.Reflection;
using MigraDoc.DocumentObjectModel;



namespace Noemi.Presentation.Volume
{
    public class ToolStripMenuDegagement
    {
        /// <summary>
        /// Supplies the label of every menu entry and of the parent item from the
        /// Noemi.MesTraductions resources of this assembly.
        /// </summary>
        protected ResourceManager maRM;
        /// <summary>
        /// Parent item owned by the caller. Each majToolStripMenuDegagement call replaces its Text
        /// and its whole dropdown.
        /// </summary>
        private ToolStripMenuItem degagementToolStripMenuItem;
        /// <summary>
        /// The six child items are created once in the constructor and reused on every call, so
        /// each keeps a single handler.
        /// </summary>
        private ToolStripMenuItem degAucunToolStripMenuItem;
        private ToolStripMenuItem deg1mailleToolStripMenuItem;
        private ToolStripMenuItem deg2mailleFirstToolStripMenuItem;
        private ToolStripMenuItem deg2mailleLastToolStripMenuItem;
        private ToolStripMenuItem degMDToolStripMenuItem;
        private ToolStripMenuItem degPoutreToolStripMenuItem;

        /// <summary>
        /// Signature of End, which is raised after a choice that changes a clearance.
        /// </summary>
        public delegate void ToolStripMenuDegagement_End(object sender, EventArgs e);
        public event ToolStripMenuDegagement_End End;

        /// <summary>
        /// Current bay and its direct neighbours. The neighbours stay null unless the bay has a bay
        /// on each side in listRangee.
        /// </summary>
        private InfoRangee iRangee; 
        private InfoRangee iRangeePrecedent = null; 
        private InfoRangee iRangeeSuivant = null;

        private List<InfoRangee> listRangee;
        /// <summary>
        /// Top of the offered height range. getHauteurDeg starts 0.5 or 2.5 below it.
        /// </summary>
        private decimal hauteurPlancher;

        /// <summary>
        /// Identifies which first-level choice was hovered last; majMaille uses it to decide which
        /// bays to change.
        /// </summary>
        enum InfoDeg
        {
            DegNull,
            Deg1Maille,
            DegPrecedent,
            DegSuivant
        }

        /// <summary>
        /// Set only by the hover handlers and not reset by majToolStripMenuDegagement, so it keeps
        /// the last hovered choice.
        /// </summary>
        private InfoDeg iDeg;
        /// <summary>
        /// 0 for brace and 1 for beam, the same mapping getStrDeg applies to idTypeDegagement. It
        /// is passed to addDegagement for two-bay clearances and read by getHauteurDeg to pick the
        /// step.
        /// </summary>
        private int idTypeDeg;
      
        public ToolStripMenuDegagement(ToolStripMenuItem degagementToolStripMenuItem)
         {          
             maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

             this.degagementToolStripMenuItem = degagementToolStripMenuItem;

             // Only the "none" item reacts to a click. The others fill their own dropdown on
             // MouseEnter, so a clearance is applied only when one of the height items built there
             // is clicked.
             this.degAucunToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("Aucun").ToLower());
             this.deg1mailleToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("UneMaille"));
             this.deg2mailleFirstToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("MaillePrev"));
             this.deg2mailleLastToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("MailleNext"));
             this.degMDToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("MoiseDiago"));
             this.degPoutreToolStripMenuItem = new ToolStripMenuItem(maRM.GetString("Poutre"));
           
                    
             // 
             // degAucunToolStripMenuItem
             // 
             this.degAucunToolStripMenuItem.Click += new System.EventHandler(this.degAucunToolStripMenuItem_Click);
             // 
             // deg1mailleToolStripMenuItem
             // 
             this.deg1mailleToolStripMenuItem.MouseEnter += new System.EventHandler(this.deg1mailleToolStripMenuItem_MouseEnter);
             //
             // deg2mailleLastToolStripMenuItem
             //
             this.deg2mailleLastToolStripMenuItem.MouseEnter += new EventHandler(deg2mailleLastToolStripMenuItem_MouseEnter);
             //
             // deg2mailleFirstToolStripMenuItem
             //
             this.deg2mailleFirstToolStripMenuItem.MouseEnter += new EventHandler(deg2mailleFirstToolStripMenuItem_MouseEnter);            
             // 
             // degMDToolStripMenuItem
             // 
             this.degMDToolStripMenuItem.MouseEnter += new System.EventHandler(this.degMDToolStripMenuItem_MouseEnter);

             // 
             // degPoutreToolStripMenuItem
             // 
             this.degPoutreToolStripMenuItem.MouseEnter += new System.EventHandler(this.degPoutreToolStripMenuItem_MouseEnter);
         }

        public void majToolStripMenuDegagement(InfoRangee iRangee, List<InfoRangee> listRangee, decimal hauteurPlancher)
        {
            this.hauteurPlancher = hauteurPlancher;
            this.iRangee = iRangee;

            // The neighbours are cleared first so that an end bay (index 0 or last), or one not
            // found (index -1), keeps none. Example with five bays: index 0 gets none, while index
            // 2 gets bays 1 and 3.
            this.iRangeePrecedent = null;
            this.iRangeeSuivant = null;            
            this.listRangee = listRangee;

            int index = listRangee.IndexOf(iRangee);
            if (index > 0 && index < listRangee.Count - 1)
            {
                iRangeePrecedent = listRangee[index - 1];
                iRangeeSuivant = listRangee[index + 1];
            }
       
            // getStrDeg reads the neighbours set above, so the text must be built after them.
            this.degagementToolStripMenuItem.Text = getStrDeg();
            // The same reused item objects are put back each time; clearing first keeps them from
            // being added twice.
            this.degagementToolStripMenuItem.DropDownItems.Clear();
            this.degagementToolStripMenuItem.DropDownItems.AddRange(this.initTypeDegRangeeToolStripMenu());
        }

        private ToolStripMenuItem[] initTypeDegRangeeToolStripMenu()
        {
            List<ToolStripMenuItem> listToolItem = new List<ToolStripMenuItem>();
            listToolItem.Add(this.degAucunToolStripMenuItem);
            
            // A two-bay option needs a further bay beyond the neighbour, so that majMaille can
            // reach index+2 or index-2. Example with five bays (indices 0 to 4): index 1 offers
            // next only, index 2 offers both, index 3 offers previous only, and indices 0 and 4
            // offer "none" alone.
            int index = listRangee.IndexOf(iRangee);
            if (index > 0 && index < listRangee.Count - 1)
            {
                listToolItem.Add(this.deg1mailleToolStripMenuItem);
                
                if (index + 1 < listRangee.Count - 1)
                {        
                    listToolItem.Add(this.deg2mailleLastToolStripMenuItem);
                }

                if (index - 1 > 0)
                {
                    listToolItem.Add(this.deg2mailleFirstToolStripMenuItem);
                }
            }

            return listToolItem.ToArray();
        }

        /// <summary>
        ///  si l'emprise abord de la rangée égal deg ext  => conf deg
        /// </summary>
        private ToolStripMenuItem[] getTypeDeg(int idDimensionExt)
        {
            // idDimensionExt is the idDimension of the neighbour on the hovered side.
            List<ToolStripMenuItem> listToolItem = new List<ToolStripMenuItem>();            
          
            // Brace or beam is offered only when the neighbour and the current bay share an
            // idDimension of 6, 7 or 8. Otherwise the height list is shown directly for a brace.
            if ((idDimensionExt == 6 && iRangee.idDimension == 6)
                || (idDimensionExt == 7 && iRangee.idDimension == 7)
                || (idDimensionExt == 8 && iRangee.idDimension == 8))
            {
                listToolItem.Add(this.degMDToolStripMenuItem);
                listToolItem.Add(this.degPoutreToolStripMenuItem);
            }
            else
            {        
                // Resetting to brace matters because getHauteurDeg and majMaille both read
                // idTypeDeg. A beam value left from an earlier hover would otherwise change both
                // the step and the stored type.
                this.idTypeDeg = 0;
                return getHauteurDeg();
            }
         
            return listToolItem.ToArray();
        }

        private ToolStripMenuItem[] getHauteurDeg()
        {
            List<ToolStripMenuItem> listToolItem = new List<ToolStripMenuItem>();
            decimal pas;
            decimal hauteurStart;
            // One-bay or brace uses a 2 step starting 2.5 below the floor height; only a two-bay
            // beam uses 0.5 steps starting 0.5 below. Example with floor height 6: brace gives 3.5
            // and 1.5, while beam gives 5.5 down to 0.5, which is eleven entries.
            if (this.idTypeDeg == 0 || iDeg == InfoDeg.Deg1Maille)
            {
                pas = 2;
                hauteurStart = this.hauteurPlancher - (decimal)2.5;
            }
            else
            {
                pas = (decimal)0.5;
                hauteurStart = this.hauteurPlancher - (decimal)0.5;
            }

            // A disabled header with no Click handler, so it cannot apply anything.
            ToolStripMenuItem h = new ToolStripMenuItem();

            h.Text = maRM.GetString("Hauteur");
            h.Enabled = false;
            listToolItem.Add(h);

            // Only heights strictly above zero are listed. If the start is zero or less, the list
            // holds only the header.
            for (decimal i = hauteurStart; i > (decimal)0; i -= pas)
            {
                ToolStripMenuItem item = new ToolStripMenuItem();
                item.Text = i.ToString() + "m";
                // The height is kept as a boxed decimal in Tag and unboxed by
                // degDimMailleToolStripMenuItem_Click.
                item.Tag = i;
                item.Click += new EventHandler(degDimMailleToolStripMenuItem_Click);
                listToolItem.Add(item);
            }


            return listToolItem.ToArray();
        }

        /// <summary>
        ///  Les mailles de chaque ext sont deg
        /// </summary>
        private void majMaille(decimal hauteurDeg)
        {
            // An end bay gets no change here. DegNull also falls through without changing
            // anything.
            int index = listRangee.IndexOf(iRangee);
            if (index > 0 && index < listRangee.Count - 1)
            {
                
                // One-bay: any clearance on either direct neighbour is removed before the current
                // bay gets one that carries only a height.
                if (iDeg == InfoDeg.Deg1Maille)
                {

                    if (iRangeePrecedent.isDegagement)
                        iRangeePrecedent.rmDegagement();

                    if (iRangeeSuivant.isDegagement)
                        iRangeeSuivant.rmDegagement();   
                         
                    iRangee.addDegagement(hauteurDeg);
                }
                else if (iDeg == InfoDeg.DegPrecedent)
                {
                    // index-2 exists because the previous-side option is offered only when index-1
                    // > 0. That bay's clearance is dropped, and the current bay is then linked to
                    // its previous neighbour with the chosen type.
                    InfoRangee i = listRangee[index - 2];
                    if (i.isDegagement)
                        i.rmDegagement();

                    iRangee.addDegagement(hauteurDeg, idTypeDeg, iRangeePrecedent);
                }
                else if (iDeg == InfoDeg.DegSuivant)
                {
                    // index+2 exists because the next-side option requires index+1 < Count-1.
                    InfoRangee i = listRangee[index + 2];
                    if (i.isDegagement)
                        i.rmDegagement();

                    iRangee.addDegagement(hauteurDeg, idTypeDeg, iRangeeSuivant); 
                }             
            }
        }

        /// <summary>
        /// Example with a one-bay clearance: the Degagement text, " (", the UneMaille text, " h=",
        /// the height and "m)". With no clearance, the lowercase Aucun text appears in the
        /// parentheses.
        /// </summary>
        private string getStrDeg()
        {
            StringBuilder strMaille = new StringBuilder();
            strMaille.Append(maRM.GetString("Degagement"));
            strMaille.Append(" (");
            
            // The label describes the previous-side opening first. An end bay still holding a
            // clearance (the bay beside it removed) has no neighbours here: one-bay is shown.
            if (iRangee.isDegagement)
            {
                if (iRangeePrecedent != null && iRangeePrecedent.isDegagement)
                {
                    strMaille.Append(maRM.GetString("MaillePrev"));
                    strMaille.Append(" ");
                    // An idTypeDegagement of 0 shows the brace label; any other value shows the
                    // beam label.
                    if (iRangee.idTypeDegagement == 0)
                        strMaille.Append(maRM.GetString("MoiseDiago"));
                    else
                        strMaille.Append(maRM.GetString("Poutre"));
                    strMaille.Append(" ");
                }
                else if (iRangeeSuivant != null && iRangeeSuivant.isDegagement)
                {
                    strMaille.Append(maRM.GetString("MailleNext"));
                    strMaille.Append(" ");
                    if (iRangee.idTypeDegagement == 0)
                        strMaille.Append(maRM.GetString("MoiseDiago"));
                    else
                        strMaille.Append(maRM.GetString("Poutre"));
                    strMaille.Append(" ");
                    
                }
                else
                {
                    strMaille.Append(maRM.GetString("UneMaille"));
                    strMaille.Append(" ");
                }
                
                strMaille.Append("h=");
                strMaille.Append(iRangee.hauteurDegagement);
                strMaille.Append("m");
            }
            else
                strMaille.Append(maRM.GetString("Aucun").ToLower());

            strMaille.Append(")");
            return strMaille.ToString();
        }

        private void degAucunToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Only the current bay's clearance is removed here; the neighbours are left as they
            // are.
            this.iDeg = InfoDeg.DegNull;

            this.iRangee.rmDegagement();
            // The parent item's text is not refreshed here; it changes only on the next
            // majToolStripMenuDegagement call.
            OnEnd();                      
        }
    
        private void deg1mailleToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            // The hovered choice is remembered so that a later height click applies to it. The
            // height list is rebuilt with new items on every hover.
            iDeg = InfoDeg.Deg1Maille;
            
            deg1mailleToolStripMenuItem.DropDownItems.Clear();            
            deg1mailleToolStripMenuItem.DropDownItems.AddRange(getHauteurDeg());            
        }

        private void deg2mailleLastToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            iDeg = InfoDeg.DegSuivant;

            deg2mailleLastToolStripMenuItem.DropDownItems.Clear();  
            // The null check covers a bay without neighbours, although this item is listed only
            // when both neighbours exist.
            if (iRangeeSuivant != null)
                deg2mailleLastToolStripMenuItem.DropDownItems.AddRange(getTypeDeg(iRangeeSuivant.idDimension));
           
        }

        private void deg2mailleFirstToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            iDeg = InfoDeg.DegPrecedent;

            deg2mailleFirstToolStripMenuItem.DropDownItems.Clear();          
            if(iRangeePrecedent != null)
                deg2mailleFirstToolStripMenuItem.DropDownItems.AddRange(getTypeDeg(iRangeePrecedent.idDimension));
        }

        private void degMDToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            // The brace type must be set before getHauteurDeg runs, because it reads the type to
            // pick the 2 step.
            this.idTypeDeg = 0;

            this.degMDToolStripMenuItem.DropDownItems.Clear();
            this.degMDToolStripMenuItem.DropDownItems.AddRange(getHauteurDeg());            
        }

        private void degPoutreToolStripMenuItem_MouseEnter(object sender, EventArgs e)
        {
            // Beam type. After a two-bay hover has set iDeg, this gives the 0.5 step.
            this.idTypeDeg = 1;

            this.degPoutreToolStripMenuItem.DropDownItems.Clear();
            this.degPoutreToolStripMenuItem.DropDownItems.AddRange(getHauteurDeg());            
        }

        private void degDimMailleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // sender is one of the height items built by getHauteurDeg, and its Tag holds the
            // height.
            decimal hauteurDeg = (decimal)((ToolStripMenuItem)sender).Tag;

            this.majMaille(hauteurDeg);
            OnEnd();
        }

        protected virtual void OnEnd()
        {
            // End is raised with a new EventArgs only when a handler is attached.
            if (End != null)
            {
                End(this, new EventArgs());
            }
        }
    }
}
