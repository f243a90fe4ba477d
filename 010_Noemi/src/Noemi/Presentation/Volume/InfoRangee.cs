/*
 * InfoRangee models one row or column of the layout grid. It holds a size index into the tables
 * given to its constructor, a clearance state, and the label and button shown beside the grid.
 * Setting idDimension updates cmDimension and the label text together. Two rows can be paired as
 * one clearance: addDegagement with a second row marks both and links each to the other, and
 * rmDegagement unlinks them.
 */
namespace Noemi.Presentation.Volume
{
    using System.Collections.Generic;
    using System.Windows.Forms;
    using System.Drawing;
    using System.Resources;

    //represente une rangee de maille de la grille de calepinage
    public class InfoRangee
    {
        /// <summary>
        /// Each instance builds its own ResourceManager; it supplies the label's tooltip.
        /// </summary>
        protected ResourceManager maRM;

        public Label labelRangee;
        public PictureBox pbLess;

        //attributs lies a la taille de la maille
        private int _idDimension;
        private string[] strMailleSizes;
        /// <summary>
        /// The caller's arrays are kept as given. The cm table is indexed by id and the label table
        /// by id - 1.
        /// </summary>
        private int[] cmMailleSizes;

        /// <summary>
        /// InfoMaille.majControl reads this flag to paint stabiliser meshes and to keep their split
        /// images off.
        /// </summary>
        public bool rangeeStab = false;

        //use when rangeedegagement stab only
        public bool isVide = false;

        public int idDimension
        {
            get
            {
                return _idDimension;
            }
            set
            {
                this._idDimension = value;
                // With the FM_Volume tables, an id of 4 gives 100 cm and the label "1,00" at
                // strMailleSizes[3].
                this._cmDimension = cmMailleSizes[value];
                majLabelDimension();
            }
        }

        private int _cmDimension;
        public int cmDimension
        {
            get
            {
                return _cmDimension;
            }
        }

        //attributs lies a l'affichage des degagement
        public bool isDegagement;
        public decimal hauteurDegagement;
        public int idTypeDegagement;
        public InfoRangee rangee2Degagement;

        public InfoRangee(int idDimension, int[] cmMailleSizes, string[] strMailleSizes)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            // The tables are stored before idDimension is set, because its setter reads them.
            // labelRangee is still null at this point, so no label is updated.
            this.cmMailleSizes = cmMailleSizes;
            this.strMailleSizes = strMailleSizes;
            this.idDimension = idDimension;

            this.isDegagement = false;
            this.hauteurDegagement = 0;
            this.idTypeDegagement = 0;
        }

        public void majLabelDimension()
        {
            if(this.labelRangee != null)
            {
                // This has no effect until createLabelRangee has created the label.
                labelRangee.Text = this.strMailleSizes[this.idDimension - 1];
            }
        }

        //cree le controle qui permet de modifier la rangee
        public Control createLabelRangee()
        {
            Label lblContainer = new Label();
            lblContainer.Text = this.strMailleSizes[idDimension - 1];
            lblContainer.TextAlign = ContentAlignment.MiddleRight;
            lblContainer.BackColor = Color.LightSteelBlue;
            lblContainer.Width = 40;
            lblContainer.Height = 16;
            // The Tag leads back to this row from the label; the caller adds the label to a
            // parent.
            lblContainer.Tag = this;
            lblContainer.Cursor = Cursors.Hand;

            //on met un info bulle acces
            var infoBulle = new ToolTip();
            infoBulle.SetToolTip(lblContainer, maRM.GetString("InfopModifierTaille"));

            this.labelRangee = lblContainer;

            return lblContainer;
        }

        public void addDegagement(decimal hauteur)
        {
            // Adding a clearance again first removes the existing one, which also unlinks any
            // paired row.
            if (isDegagement) rmDegagement();

            this.isDegagement = true;
            this.hauteurDegagement = hauteur;
        }

        public void addDegagement(decimal hauteur, int idTypeDegagement, InfoRangee rangee2Degagement)
        {
           // The partner row is marked first, then this row. When neither row is already a
           // clearance, both end up with the same height and type and each points at the other.
           rangee2Degagement.addDegagement(hauteur);
           rangee2Degagement.idTypeDegagement = idTypeDegagement;
           rangee2Degagement.rangee2Degagement = this;
            this.addDegagement(hauteur);
            this.idTypeDegagement = idTypeDegagement;
            this.rangee2Degagement = rangee2Degagement;
        }

        public void rmDegagement()
        {
            // The partner loses its flag and its link too. hauteurDegagement and idTypeDegagement
            // keep their values on both rows.
            isDegagement = false;
            if(rangee2Degagement != null)
            {
                rangee2Degagement.isDegagement = false;
                rangee2Degagement.rangee2Degagement = null;
                rangee2Degagement = null;
            }

        }
        // Fermeture des controle pour l'efface
        public void rmControlRangee()
        {

            // Each control is removed from its parent before it is disposed; pbLess is created
            // elsewhere and may be null.
            if (this.pbLess != null)
            {
                var ctrlParent = pbLess.Parent;
                if (ctrlParent != null)
                {
                    ctrlParent.Controls.Remove(pbLess);
                }

                pbLess.Dispose();
                pbLess = null;
            }
            if (labelRangee != null)
            {
                var ctrParent = labelRangee.Parent;
                if (ctrParent != null) ctrParent.Controls.Remove(labelRangee);
                labelRangee.Dispose();
                labelRangee = null;
            }
        }

    }
}
