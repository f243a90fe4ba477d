using System;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class ENT_CompoMontant : Form
    {

        #region Variables Membres
        /// <summary>
        /// Hauteur finale de garde corps, en mètres.
        /// </summary>
        private float hauteur;

        /// <summary>
        /// Hauteur utile pour les poteaux extérieurs.
        /// </summary>
        private float hautPotExt;

        /// <summary>
        /// Hauteur utile pour les poteaux intérieurs.
        /// </summary>
        private float hautPotInt;

        /// <summary>
        /// Nombre de poteaux de 200 en extérieur.
        /// </summary>
        private int pot200Ext = 0;

        /// <summary>
        /// Nombre de poteaux de 50 en extérieur.
        /// </summary>
        private int pot050Ext = 0;

        /// <summary>
        /// Nombre de poteaux de 100 en extérieur.
        /// </summary>
        private int pot100Ext = 0;

        /// <summary>
        /// Nombre de poteaux de 150 en extérieur.
        /// </summary>
        private int pot150Ext = 0;

        /// <summary>
        /// Nombre de poteaux de 200 en intérieur.
        /// </summary>
        private int pot200Int = 0;

        /// <summary>
        /// Nombre de poteaux de 50 en intérieur.
        /// </summary>
        private int pot050Int = 0;

        /// <summary>
        /// Nombre de poteaux de 100 en intérieur.
        /// </summary>
        private int pot100Int = 0;

        /// <summary>
        /// Nombre de poteaux de 150 en intérieur.
        /// </summary>
        private int pot150Int = 0;

        /// <summary>
        /// Type du départ (découpé ou droit).
        /// </summary>
        private int typeDepart = 0;

        /// <summary>
        /// Configuration visuelle pour la finition du poteau extérieur.
        /// </summary>
        private bool potE27Ext = false;

        /// <summary>
        /// Configuration visuelle pour la finition du poteau intérieur.
        /// </summary>
        private bool potE27Int = false;
        #endregion

        #region Propriétés publiques
        /// <summary>
        /// Hauteur de la base.
        /// </summary>
        public float hautBase { get; set; }

        /// <summary>
        /// Hauteur de base pour les départs extérieurs en mètres.
        /// </summary>
        public float hautDepExt { get; set; }

        /// <summary>
        /// Hauteur de base pour les départs intérieurs en mètres.
        /// </summary>
        public float hautDepInt { get; set; }

        /// <summary>
        /// Hauteur extérieur finale en mètres.
        /// </summary>
        public float hautFinExt { get; set; }

        /// <summary>
        /// Hauteur intérieur finale en mètres.
        /// </summary>
        public float hautFinInt { get; set; }

        /// <summary>
        /// Est-ce que la garde corps est présente intérieurement ?
        /// </summary>
        public bool isGardeCorpsInt { get; set; }

        /// <summary>
        /// Est-ce qu'un embout a été posé sur les poteaux extérieurs ?
        /// </summary>
        public bool isEmboutExt { get; set; }

        /// <summary>
        /// Est-ce qu'un embout a été posé sur les poteaux intérieurs ?
        /// </summary>
        public bool isEmboutInt { get; set; }
        #endregion

        #region Constructeurs
        /// <summary>
        /// Envoi la hauteur totale du montant vers la fenêtre modale.
        /// </summary>
        /// <param name="hauteur"></param>
        public ENT_CompoMontant(float hauteur)
        {
            InitializeComponent();            
            try
            {
                // If the wall image is missing or unreadable, the error is reported and the dialog
                // still opens, without the background.
                panel1.BackgroundImage = Image.FromFile(Constante.CheminResource + "\\EE\\mur.gif");
            }
            catch (Exception exc)
            {
                NoemiError error = new NoemiError(exc, "\nNoemi.ENT_CompoMontant()");
                error.ShowError();
                error.PushError();
            }
            // Set after InitializeComponent so this width replaces the designer's width.
            this.Width = 228;
            this.hauteur = hauteur;
        }
        #endregion

        #region Méthodes
        private void ENT_CompoMontant_Load(object sender, EventArgs e)
        {
            // Drawing waits for Load because hautBase, the starting and finishing heights and the
            // embout flags are set through properties after the constructor has run.
            CreerApercu();            
        }

        #region Apercue poteaux
        /// <summary>
        /// Génère un composant graphique conforme à l'apercu voulu par l'usager.
        /// </summary>
        private void CreerApercu()
        {                
            // The post counts must be computed first; every block drawn below depends on them.
            InitialiserLongueurPoteau();

            // Pixel layout: outer column at x 146, inner column at x 90, separators at x 99. The
            // outer stack is drawn downward from y 55, the separators from y 117.
            int YBase=55;
            int LeftInt=90;
            int LeftExt=LeftInt+56;
            int YExt=YBase+62;
            int YInt=0;
            bool is150_Ext = false;

            //Tiens compte de la différence lorsque le dernier poteau Ext est de 200 
            //et qu'aucun poteau EXT n'est en 150
            int pot200=this.pot200Ext-this.pot200Int;            

            // The inner side has more 200 posts than the outer one. No extra outer 200 is drawn,
            // and is150_Ext switches to the adjusted label and drops the outer starting post.
            if(pot200 < 0)
            {
                pot200 = 0;
                is150_Ext = true;
            }

            lb_Int.Left = LeftInt - 10;
            lb_Ext.Left = LeftExt - 10;

            //Le nombre minimal d'affichage du picture box LC100 est 2
            int pot100total=2+pot200;
            // Separator count is 2 plus the extra outer 200s, except that 4 becomes 3: 0 gives 2,
            // 1 gives 3, 2 gives 3, 3 gives 5.
            if(pot100total == 4)
                pot100total=3;

			//Dessine séparateurs
			for (int n=0;n<pot100total;n++)
            {
                // Each separator moves YExt down by 93 px.
                YExt = (int)Copy_bloc("", pb_lc100, LeftInt + 9, (float)YExt, 1);                
            }

            if (potE27Ext == true)
            {
                YBase = (int)Copy_bloc("27", pb_e27, LeftExt, YBase, 1);
            }

            //Dessine poteaux extérieurs (Ext)
            if (pot050Ext > 0)
            {
                YBase = (int)Copy_bloc("50", pb_25bs, LeftExt, YBase, 1);                
            }
 
            if (pot100Ext > 0)
            {
                YBase = (int)Copy_bloc("100", pb_m100, LeftExt, YBase, 1);                
            }

            if (pot150Ext > 0)
            {
                YBase = (int)Copy_bloc("50", pb_25bs, LeftExt, YBase, 1);
                YBase = (int)Copy_bloc("100", pb_m100, LeftExt, YBase, 1);                
            }

            // The 200 posts shared by both sides are drawn as one labelled block. Normally the
            // count is pot200Int, and nothing is drawn when it is 0.
            if (pot200Ext > 0 && (pot200Ext - pot200) != 0 && pot200 >= 0 && is150_Ext.Equals(false))
            {
                YBase = (int)Copy_bloc((pot200Ext - pot200).ToString() + " x 200", pb_m200, LeftExt, YBase, 1);                
            }
            else
                if (pot200Ext > 0 && (pot200Ext - pot200) != 0 && pot200 >= 0 && is150_Ext.Equals(true))
            {
                // When the inner side has more 200s, the label shows pot200Ext + 1.
                YBase = (int)Copy_bloc((pot200Ext - pot200 + 1).ToString() + " x 200", pb_m200, LeftExt, YBase, 1);                
                
            }

            // Outer 200s beyond the inner count are drawn one block each.
            for (int i = 0; i < pot200; i++)
            {
                YBase = (int)Copy_bloc("200", pb_m200, LeftExt, YBase, 1);
            }

            #region Départ option Ext
            PictureBox pb_tempExt = new PictureBox();

            // Only 0.5, 1, 2 and 3 m have a picture. Any other value keeps the new unnamed
            // PictureBox, which advances 0.
            if (hautDepExt == 0.5)
                pb_tempExt = pb_25bs;
            else
                if (hautDepExt == 1.0)
                    pb_tempExt = pb_m100;
                else
                    if (hautDepExt == 2.0)
                        pb_tempExt = pb_m200;
                    else
                        if (hautDepExt == 3.0)
                            pb_tempExt = pb_m300;
            #endregion

            //Dessine poteau de départ Ext
            if (is150_Ext.Equals(false))
            {
                YBase = (int)Copy_bloc((hautDepExt * 100).ToString(), pb_tempExt, LeftExt, YBase, 1);
            }

            #region Départ option Int
            // typeDepart 0 uses the straight foot piece and 1 the bevelled one, placed on both
            // columns at the same height. Sens 0 leaves Y unchanged. A value of 2 or more draws no
            // foot piece.
            if (typeDepart < 2)
            {
                if (typeDepart == 0)
                {
                    pb_tempExt = pb_25df;
                }
                else
                {
                    pb_tempExt = pb_25bs;
                }
                YBase = (int)Copy_bloc("", pb_tempExt, LeftExt, YBase, 0);
                // The separator goes 14 px below the foot, and the inner stack starts 5 px lower
                // and climbs from there.
                YExt = (int)Copy_bloc("", pb_lc100, LeftInt + 9, YBase + 14, 1);
                YInt = (int)Copy_bloc("", pb_tempExt, LeftInt, YBase, 0);
                YInt += 5;
            }
            else
            {
                YInt = YBase;
                // Without a foot piece, the inner stack starts where the outer one ended, and the
                // separator goes 4 px higher.
                YExt = (int)Copy_bloc("", pb_lc100, LeftInt + 9, YBase - 4, 1);
            }

            pb_tempExt = new PictureBox();
            if (hautDepInt == 0.5)
                pb_tempExt = pb_25bs;
            else
                if (hautDepInt == 1.0)
                    pb_tempExt = pb_m100;
                else
                    if (hautDepInt == 2.0)
                        pb_tempExt = pb_m200;
                    else
                        if (hautDepInt == 3.0)
                            pb_tempExt = pb_m300;
            #endregion

            // The inner column is drawn upward (Sens -1) in reverse order so it mirrors the outer
            // one. A 150 is drawn as 100 then 50 so the 50 ends on top, as it does outside.
            YInt = (int)Copy_bloc((hautDepInt * 100).ToString(), pb_tempExt, LeftInt, YInt, -1);
            
            //Dessine poteaux intérieurs (Int)
            if (pot200 < 0)
            {
                YInt = (int)Copy_bloc("200", pb_m200, LeftInt, YInt, -1);
            }

            if (pot200Int > 0)
            {
                // Inner 200s are always drawn as one labelled block.
                YInt = (int)Copy_bloc((pot200Int).ToString()+" x 200", pb_m200, LeftInt, YInt, -1);
                
            }

            if (pot050Int > 0)
            {
                YInt = (int)Copy_bloc("50", pb_25bs, LeftInt, YInt, -1);                
            }
 
            if (pot100Int > 0)
            {
                YInt = (int)Copy_bloc("100", pb_m100, LeftInt, YInt, -1);                
            }

            if (pot150Int > 0)
            {
                YInt = (int)Copy_bloc("100", pb_m100, LeftInt, YInt, -1);
                YInt = (int)Copy_bloc("50", pb_25bs, LeftInt, YInt, -1);                
            }

            if (potE27Int == true)
            {
                YInt = (int)Copy_bloc("27", pb_e27, LeftInt, YInt, -1);
            }
        }
        #endregion

        /// <summary>
        /// Copie une image et on l'aligne à la suite. 
        /// </summary>
        /// <param name="Texte">Texte a inscrire</param>
        /// <param name="pb">Image à reproduire</param>
        /// <param name="X">Coordonnee pour axe X en pixel</param>
        /// <param name="Y">Coordonnee pour axe Y en pixel</param>
        /// <param name="Sens">Sens de dessiner</param>
        /// <returns></returns>
        private float Copy_bloc(string Texte, PictureBox pb, float X, float Y, int Sens)
        {
            //Correction du décalage en cm (5cm)
            //Ex: Un poteau de 100cm apparaitra avec 95cm. Un poteau de 1m de moins 
            //apparaitra 5cm de moins, soit avec une dimension de 100cm
            float Correction = 0;
            // Adds a copy of pb's image to panel1 at (X, Y), plus a label when Texte is not empty,
            // and returns the next Y. Sens 1 stacks downward, -1 upward (the copy ends at Y), and
            // 0 places it without moving Y.
            float Lonpoteau = 5;
            int Ytemp = 0;

            // Advance in pixels: the image length minus a 5 px overlap. For example, pb_m100
            // advances 45, pb_m200 93 and pb_25bs 26. Names not listed advance 0.
            switch (pb.Name)
            {
                case "pb_m100": //Poteau 100
                    Correction = 50 - Lonpoteau;
                    break;
                case "pb_m200": //Poteau 200
                    Correction = 98 - Lonpoteau;
                    break;
                case "pb_m300": //Poteau 300
                    Correction = 143 - Lonpoteau;
                    break;
                case "pb_25df": //Poteau 25 droite
                    Correction = 25 - Lonpoteau;
                    break;
                case "pb_25bs": //Poteau 25 biais
                    Correction = 31 - Lonpoteau;
                    break;
                case "pb_lc100":
                    Correction = 6; //L'image du LC est de 6 de long
                    break;                    
                case "pb_e27": //Poteau embout
                    Correction = 13;
                    break;
            }
            
            if (Texte != "")
            {
                //Ajuste la position de l'étiquette
                Label l = new Label();
                l.Text = Texte;
                l.AutoSize = true;
                l.BackColor = Color.Transparent;
                l.BorderStyle = BorderStyle.None;
                panel1.Controls.Add(l);
                // (Sens - 1) / 2 is integer division: 0 for Sens 1 or 0, and -1 for Sens -1. So
                // the label starts 10 px right of X going down, and ends 10 px left of X going up.
                l.Left = (int)(Math.Round(X + ((Sens) * 10) + ((Sens - 1) / 2 * l.Width)));
                // With Sens 1 the label is centred on the advance: Correction 45 and height 13
                // give Top = Y + 16.
                l.Top = (int)(Math.Round((Y + (Sens * (Correction - l.Height) / 2))));
            }

            //Création de la copie avec les paramètres 
            PictureBox pbTemp = new PictureBox();
            pbTemp.Image = pb.Image;
            pbTemp.Name = "pb_temp" + DateTime.Now.Millisecond;
            pbTemp.BackColor = Color.Transparent;
            pbTemp.BorderStyle = BorderStyle.None;
            pbTemp.SizeMode = PictureBoxSizeMode.AutoSize;
            panel1.Controls.Add(pbTemp);
            pbTemp.Left = (int)Math.Round(X);
            // With Sens -1 the copy's bottom edge sits at Y.
            pbTemp.Top = Convert.ToInt32(Y + ((Sens - 1) / 2 * pb.Height));

            // The separator overlaps the block's last 2 px.
            Ytemp = pbTemp.Top + pbTemp.Height-2;

            //Ajoute le séparateur entre chaque bloc.
            //On doit retirer les séparateurs pour chacun des composants
            //car le LC100 doit les ajouter, sinon, il n'y aura jamais de séparateur
            if (pb.Name != "pb_lc100")
            {
                PictureBox pbSep = new PictureBox();
                pbSep.Image = pb_separateur.Image;
                pbSep.BackColor = Color.Transparent;
                pbSep.BorderStyle = BorderStyle.None;
                pbSep.SizeMode = PictureBoxSizeMode.AutoSize;
                pbSep.Top = Ytemp;
                // Centred using the template picture's width.
                pbSep.Left = (int)(X + ((pb.Width - pbSep.Width) / 2));
                panel1.Controls.Add(pbSep);
                // Brought to front so the pictures it overlaps do not hide it.
                pbSep.BringToFront();
            }
            else
            {
                // 6 + 87 = 93 px per separator, the same step as a 200 post.
                Correction = Correction + 87;
            }
            
            return Y +(Sens * Correction);
        }

        /// <summary>
        /// Calcul la longueur de chacun des poteaux.
        /// </summary>
        private void InitialiserLongueurPoteau()
        {
            // Heights are in metres. Usable post height is the total minus the base, starting and
            // finishing heights. Without an inner guardrail, the inner side loses another 1 m.
            hautPotExt = (float)Math.Round(hauteur - hautBase - hautDepExt - hautFinExt, 2);
            hautPotInt = (float)Math.Round(hauteur - hautBase - hautDepInt - hautFinInt, 2);

            if (isGardeCorpsInt == false)
            { // Le garde-corps n'est pas posé.
                hautPotInt = hautPotInt - 1;
            }
            
            // Greedy split: 200s first, then at most one of 150, 100 or 50. A non-negative
            // leftover under 0.5 m is dropped. For example, 5.5 m gives 2 x 200 + 1 x 150, 3 m
            // gives 1 x 200 + 1 x 100, and 2.3 m gives 1 x 200.
            pot200Ext = (int)(hautPotExt / 2);
            pot150Ext = (int)((hautPotExt - (2 * pot200Ext)) / 1.5);
            pot100Ext = (int)(hautPotExt - (2 * pot200Ext) - (1.5 * pot150Ext));
            pot050Ext = (int)(((hautPotExt - (2 * pot200Ext) - (1.5 * pot150Ext)) - pot100Ext) / 0.5);
            potE27Ext = isEmboutExt;

            pot200Int = (int)(hautPotInt / 2);
            pot150Int = (int)((hautPotInt - (2 * pot200Int)) / 1.5);
            pot100Int = (int)(hautPotInt - (2 * pot200Int) - (1.5 * pot150Int));
            pot050Int = (int)(((hautPotInt - (2 * pot200Int) - (1.5 * pot150Int)) - pot100Int) / 0.5);
            potE27Int = isEmboutInt;            
        }
        #endregion

        private void panel1_Click(object sender, EventArgs e)
        {
            // Only clicks on the bare panel close the preview; the added pictures and labels
            // receive their own clicks.
            this.Close();
        }        
    }
}
