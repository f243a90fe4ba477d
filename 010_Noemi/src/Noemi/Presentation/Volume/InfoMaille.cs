/*
 * InfoMaille models one mesh cell of the layout grid: its two rows (width and height), its four
 * possible diagonals, and state flags for floor, wall, empty, empty structure, stabiliser, stair,
 * stair side, stair entrance and access. The property setters keep these flags coherent. Turning a
 * state on clears the other flags and asks linked stair cells, found through the tMaille neighbour
 * array, to drop their stair. Turning a state off falls back to isPlancher = isPlancherPosible().
 * Subclasses decide through isPlancherPosible and isAccesPosible which sizes accept a floor or an
 * access. majControl then paints controlMaille from the flags and can itself change isPlancher,
 * isRotationPlancher or isStabilisateur.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation.Volume
{
    //represente une maille dans le plan de calepinage
    public abstract class InfoMaille
    {

        #region attributs

        /// <summary>
        /// Reads from the "Noemi.MesTraductions" resources; it supplies the tooltip text in
        /// createControlMaille.
        /// </summary>
        protected ResourceManager maRM;

        //numenro de lorder pour leffet damoncellement
        public int nbNiveaux;

        public Control controlMaille; //le controle qui represente la maille

        /// <summary>
        /// These are backing fields. Several setters below rewrite many of them at once, so setting
        /// one property can change the others.
        /// </summary>
        protected bool _isPlancher;
        protected bool _isRotationPlancher;

        //reference vers la liste qui contient cette maille
        public InfoMaille[] tMaille;

        //requis pour les escaliers
        protected bool _isEscalier;
        protected bool _isStabilisateur;
        /// <summary>
        /// suprEscalier compares it with two specific type strings.
        /// </summary>
        protected string _typeEscalier;
        protected bool _isMailleEntreeEsc;
        protected bool _isMailleCoteEsc;

        protected bool _isStructureVide;//utilisé pour les structure pore nottament les rotation avec des portes.
        protected bool _isMur;
        protected bool _isVide;

        //les diagonales
        public InfoDiag diagLeft;
        /// <summary>
        /// All four are created in the constructor with this mesh and their own side.
        /// </summary>
        public InfoDiag diagTop;
        public InfoDiag diagRight;
        public InfoDiag diagBottom;

        //les rangées de la maille
        public InfoRangee width;
        public InfoRangee height;

        //renvoie true si placement possible
        //renvoie false si placement impossible 
        public abstract bool isPlancherPosible();

        //indique si longueur d'acces est possible
        //renvoie true si placement possible
        //renvoie false si placement impossible 
        public abstract bool isAccesPosible(int idTypeAcces);
        #endregion attributs

        #region get & set

        //retourne vrai si cette maille a un plancer
        public bool isPlancher
        {
            get
            {
                return _isPlancher;
            }
            set
            {
                // Setting true does not force a floor. The setter first clears the wall, empty and
                // stair states, then stores isPlancherPosible(), so a size the subclass refuses
                // ends with no floor. Stair cleanup runs before that check.
                if (value)
                {
                    _isMur = false;
                    _isVide = false;
                    _isStructureVide = false;

                    // suprEscalier and the two related methods can reset the stair side and stair
                    // entrance flags on neighbouring meshes through tMaille.
                    if (_isEscalier)
                    {
                        suprEscalier();
                    }

                    if (_isMailleCoteEsc)
                    {
                        suprEscalierMailleCote();
                    }

                    if (_isMailleEntreeEsc)
                    {
                        suprEscalierMailleEntree();
                    }

                    _isPlancher = isPlancherPosible();
                    _isStabilisateur = false;
                }
                else
                {
                    _isPlancher = false;
                }
            }
        }

        //retourne vrai si ce plancherca été tourné
        public bool isRotationPlancher
        {
            get
            {
                return _isRotationPlancher;
            }
            set
            {
                this._isRotationPlancher = value;
                // Rotation swaps longueur and largeur, so the floor is checked again, but only
                // when the mesh is in no other state. For example, a mesh 35 wide and 200 tall has
                // a longueur of 35 unrotated and 200 once rotated, which may turn a refused floor
                // into an accepted one.
                if (!(_isMur || _isVide || _isEscalier || _isMailleCoteEsc || _isMailleEntreeEsc || _isStructureVide || isStabilisateur))
                {
                    isPlancher = true;
                }
            }

        }

        //retourne vrai si cette dalle permet un acces au point sinon faux
        public bool isAcces { get; set; }

        public bool isEscalier
        {
            get
            {
                return _isEscalier;
            }
            set
            {
                // Turning a stair on clears every other state here, but the neighbouring side and
                // entrance meshes are marked elsewhere.
                if(value)
                {
                    this._isEscalier = true;
                    _isMur = false;
                    _isVide = false;
                    _isPlancher = false;
                    _isStructureVide = false;
                    _isMailleEntreeEsc = false;
                    _isMailleCoteEsc = false;
                    _isStabilisateur = false;
                }
                else
                {
                    this._isEscalier = false;
                    // Goes through the isPlancher setter, which clears wall and empty and applies
                    // the subclass size rule.
                    isPlancher = isPlancherPosible();
                    
                }

            }
        }


        public bool isStabilisateur
        {
            get
            {
                return _isStabilisateur;
            }
            set
            {
                if(value)
                {
                    // Linked stair meshes are removed while the stair flags are still set, because
                    // the supr methods test those flags themselves.
                    if (_isEscalier)
                    {
                        suprEscalier();
                    }

                    if (_isMailleCoteEsc)
                    {
                        suprEscalierMailleCote();
                    }

                    if (_isMailleEntreeEsc)
                    {
                        suprEscalierMailleEntree();
                    }

                    _isStabilisateur = true;
                    _isEscalier = false;
                    _isMur = false;
                    _isVide = false;
                    _isPlancher = false;
                    _isStructureVide = false;
                    _isMailleEntreeEsc = false;
                    _isMailleCoteEsc = false;
                }
                else
                {
                    _isStabilisateur = false;
                }
            }
        }
        
        public string typeEscalier
        {
            get
            {
                return _typeEscalier;
            }
            set
            {
                this._typeEscalier = value;
            }
        }

        public bool isMailleEntreeEsc
        {
            get
            {
                return _isMailleEntreeEsc;
            }
            set
            {
                if (value)
                {
                    this._isMailleEntreeEsc = true;
                    _isMur = false;
                    _isVide = false;
                    _isPlancher = false;
                    _isStructureVide = false;
                    _isEscalier = false;
                    _isMailleCoteEsc = false;
                    _isStabilisateur = false;
                }
                else
                {
                    // Clearing the entrance also clears the stair and side flags before trying to
                    // restore a floor.
                    this._isEscalier = false;
                    this._isMailleCoteEsc = false;
                    this._isMailleEntreeEsc = false;
                    isPlancher = isPlancherPosible();
                   
                }

            }
        }

        public bool isMailleCoteEsc
        {
            get
            {
                return _isMailleCoteEsc;
            }
            set
            {
                if (value)
                {
                    this._isMailleCoteEsc = true;
                    _isMur = false;
                    _isVide = false;
                    _isPlancher = false;
                    _isStructureVide = false;
                    _isEscalier = false;
                    _isMailleEntreeEsc = false;
                    _isStabilisateur = false;
                }
                else
                {
                    this._isEscalier = false;
                    this._isMailleCoteEsc = false;
                    this._isMailleEntreeEsc = false;
                    isPlancher = isPlancherPosible();

                }

            }

        }
        public bool isStructureVide
        {
            get
            {
                return _isStructureVide;
            }
            set
            {
                if (value)
                {
                    if (_isEscalier)
                    {
                        suprEscalier();
                    }

                    if (_isMailleCoteEsc)
                    {
                        suprEscalierMailleCote();
                    }

                    if (_isMailleEntreeEsc)
                    {
                        suprEscalierMailleEntree();
                    }
                    _isStructureVide = true;
                    _isMur = false;
                    _isVide = false;
                    // Uses the property; with false it only clears _isPlancher.
                    isPlancher = false;
                    _isStabilisateur = false;
                    
                }
                else
                {
                    _isStructureVide = false;
                    // When the mesh accepts a floor, the isPlancher setter also clears
                    // _isStructureVide again.
                    isPlancher = isPlancherPosible();
                }
            }
        }

        public bool isMur
        {
            get { return _isMur; }
            set
            {
                if (value)
                {
                    // The same stair cleanup as the other exclusive states runs before the wall
                    // flag is set.
                    if (_isEscalier) suprEscalier();

                    if (_isMailleCoteEsc) suprEscalierMailleCote();

                    if (_isMailleEntreeEsc) suprEscalierMailleEntree();

                    _isStructureVide = false;
                    _isMur = true;
                    _isVide = false;
                    isPlancher = false;
                    _isStabilisateur = false;
                }
                else
                {
                    _isMur = false;
                    // Turning a wall off restores a floor when the subclass size rule allows it.
                    isPlancher = isPlancherPosible();
                }
            }
        }

        public bool isVide
        {
            get
            {
                return _isVide;
            }
            set
            {
                // Turning the mesh empty also drops any stair links and the floor; turning it off
                // tries to restore a floor.
                if (value)
                {
                    if (_isEscalier)
                    {
                        suprEscalier();
                    }

                    if (_isMailleCoteEsc)
                    {
                        suprEscalierMailleCote();
                    }

                    if (_isMailleEntreeEsc)
                    {
                        suprEscalierMailleEntree();
                    }
                    _isStructureVide = false;
                    _isMur = false;
                    _isVide = true;
                    isPlancher = false;
                    _isStabilisateur = false;
                }
                else
                {
                    _isVide = false;
                    isPlancher = isPlancherPosible();
                }
            }
        }

        public bool isDegagement
        {
            get
            {
                // This depends only on the two rows, not on the mesh's own flags: the mesh is a
                // clearance if either row is one.
                return width.isDegagement || height.isDegagement;
            }
        }

        //retourne la longueur suivant la rotation du plancher
        protected int longueur
        {
            get
            {
                // A mesh 250 wide and 200 tall gives a longueur of 250 and a largeur of 200
                // unrotated, and 200 and 250 rotated.
                if (isRotationPlancher) return height.cmDimension;
                return width.cmDimension;
            }
        }

        //retourne la profondeur suivant la rotation du plancher
        protected int largeur
        {
            get
            {
                if (isRotationPlancher) return width.cmDimension;
                return height.cmDimension;
            }
        }

        public bool isStructure
        {
            // True for a floor or an empty structure; the other states do not count here.
            get { return isPlancher || isStructureVide; }
        }

        #endregion get & set

        #region constructeurs

        public InfoMaille(InfoRangee width, InfoRangee height)
        {

            // Each instance builds its own ResourceManager.
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            //rangees
            this.width = width;
            // The rows must be assigned before isPlancher below, because isPlancherPosible reads
            // longueur and largeur from them.
            this.height = height;

            //on met un plancher par default
            isPlancher = true;
            // Goes through the setter, so the floor rule is evaluated again right after the first
            // check.
            isRotationPlancher = false;
            isAcces = false;

            // Setting false still runs the setters: isMur and isVide each end with isPlancher =
            // isPlancherPosible().
            isMur = false;
            isVide = false;
            isStabilisateur = false;

            //les diagonales
            diagLeft = new InfoDiag(this, DiagPos.Left);
            // The diagonals are created after the state setup, so none of the setters above touch
            // them.
            diagTop = new InfoDiag(this, DiagPos.Top);
            diagRight = new InfoDiag(this, DiagPos.Right);
            diagBottom = new InfoDiag(this, DiagPos.Bottom);


        }

        #endregion constructeurs

        #region FONCTIONS


        public static bool MailleIsStructVol(InfoMaille iMaille)
        {
            // A null entry counts as not part of the structure, so positions with no mesh in
            // tMaille read as outside.
            return iMaille != null && (iMaille.isPlancher || iMaille.isDegagement || iMaille.isEscalier || iMaille.isAcces || iMaille.isStabilisateur);
        }

        public static bool MailleIsNotStructVol(InfoMaille iMaille)
        {
            return !MailleIsStructVol(iMaille);
        }

        /// mise a jour de l'instance
        public void majControl()
        {
            // createControlMaille must have run, because controlMaille is used without a null
            // check. The order of the branches sets priority: access beats clearance, clearance
            // beats stair, and stair states beat stabiliser rows.
            if (isPlancher || isEscalier || isMailleCoteEsc || isMailleEntreeEsc)
            {
                //fond rouge si acces
                if (isAcces)
                {
                    this.controlMaille.BackColor = Color.PaleVioletRed;
                    //dessin echelle
                    if (isRotationPlancher)
                    {
                        this.controlMaille.BackgroundImage = FM_Volume.imgEchellev;
                    }
                    else
                    {
                        this.controlMaille.BackgroundImage = FM_Volume.imgEchelleh;
                    }
                }
                //fond seul si degagement et pas rangée stab
                else if (isDegagement && !width.rangeeStab && !height.rangeeStab)
                {
                    this.controlMaille.BackColor = Color.Beige;
                }
                //rien si degagement + rangée stab
                else if (isDegagement)
                {
                    this.controlMaille.BackColor = Color.White;
                    this.controlMaille.BackgroundImage = null;
                }
                // affichage escalier
                else if (isEscalier)
                {
                    this.controlMaille.BackColor = Color.FromArgb(65, 98, 132);
                    // Both conditions reduce to width > height. For example, a mesh 250 wide and
                    // 200 tall gets imgEscalierh whether rotated or not, and a square mesh gets
                    // imgEscalierv. Rotation is then reset; its setter does not touch the floor
                    // here because the stair flag is set.
                    if ((longueur < largeur && isRotationPlancher) || (longueur > largeur && !isRotationPlancher))
                    {
                        this.controlMaille.BackgroundImage = FM_Volume.imgEscalierh;
                        isRotationPlancher = false;
                    }

                    else
                    {
                        this.controlMaille.BackgroundImage = FM_Volume.imgEscalierv;
                        isRotationPlancher = false;
                    }
                }
                // affichage mailles cote escalier
                else if (isMailleCoteEsc)
                {
                    this.controlMaille.BackColor = Color.FromArgb(85, 128, 171);
                    this.controlMaille.BackgroundImage = null;
                }
                // affichage mailles entree escalier
                else if (isMailleEntreeEsc)
                {
                    this.controlMaille.BackColor = Color.FromArgb(85, 128, 171);
                    this.controlMaille.BackgroundImage = null;
                }

                else if (height.rangeeStab || width.rangeeStab)
                {
                    isPlancher = false;
                    this.controlMaille.BackColor = Color.FromArgb(0, 64, 0);
                    this.controlMaille.BackgroundImage = null;
                }
                //pour le plancher normal
                else
                {
                    this.controlMaille.BackColor = Color.LightSteelBlue;
                    this.controlMaille.BackgroundImage = FM_Volume.imgNpl;
                }

                // In every branch except stair, access and stabiliser rows, this replaces the
                // background chosen above with the split image matching the rotation. That
                // includes clearances and stair side and entrance meshes, and a normal floor ends
                // with imgSplh or imgSplv rather than imgNpl.
                if (!isEscalier && !isAcces && !width.rangeeStab && !height.rangeeStab)
                {
                    if (isRotationPlancher) this.controlMaille.BackgroundImage = FM_Volume.imgSplv;
                    else this.controlMaille.BackgroundImage = FM_Volume.imgSplh;

                    
                }
            }
            else if (isMur)
            {
                this.controlMaille.BackColor = Color.Gray;
                this.controlMaille.BackgroundImage = null;
            }
            else if (isVide)
            {
                this.controlMaille.BackColor = Color.White;
                this.controlMaille.BackgroundImage = null;
            }
            else if(isStabilisateur && !isDegagement)
            {
                // A stabiliser inside the volume (not a clearance) loses its floor and is shown in
                // dark green.
                isPlancher = false;
                this.controlMaille.BackColor = Color.FromArgb(0, 64, 0);
                this.controlMaille.BackgroundImage = null;
            }
            //on remet au blanc si maille stab mais pas dans le volume
            else if (isStabilisateur)
            {
               this.controlMaille.BackColor = Color.White;
               this.controlMaille.BackgroundImage = null;
               // Clearing the flag means the next repaint falls through to the last branch.
               this.isStabilisateur = false;
            }
            //rien
            else if (!height.rangeeStab && !width.rangeeStab)
            {
                this.controlMaille.BackColor = Color.LightSteelBlue;
                this.controlMaille.BackgroundImage = FM_Volume.imgNpl;
            }
        }
        public void suprEscalier()
        {

            if (this.isEscalier)
            {
                // These two stair types only clear their own flag; no neighbour is reset.
                if(typeEscalier == "'4pVoleeAlu" || typeEscalier == "'4pVoleeAcierMI")
                {
                    isEscalier = false;
                    return;
                }
            }

            // For the other types the size tells which neighbours belong to the stair. A mesh 250
            // wide and 200 tall uses tMaille[7] as the side and tMaille[3] as the entrance; one
            // 200 wide and 250 tall uses tMaille[1] and tMaille[5]. For any other size nothing is
            // cleared, and those neighbours must exist in tMaille.
            if (this.height.cmDimension == 200 && this.width.cmDimension == 250)
            {
                // The flag is cleared first, so if this mesh is among the meshes checked by
                // isDeuxEscalier10pNext, it no longer counts as a stair.
                this.isEscalier = false;
                if (!isDeuxEscalier10pNext(this.tMaille[7]) && !isDeuxEscalier10pNext(this.tMaille[3]))
                {
                    // These setters also clear the neighbours' stair flags and try to restore
                    // their floor.
                    this.tMaille[7].isMailleCoteEsc = false;
                    this.tMaille[3].isMailleEntreeEsc = false;
                }
                else
                {
                    this.isEscalier = false;
                }
            }
            else
            {
                if (this.height.cmDimension == 250 && this.width.cmDimension == 200)
                {
                    this.isEscalier = false;
                    if (!isDeuxEscalier10pNext(this.tMaille[1]) && !isDeuxEscalier10pNext(this.tMaille[5]))
                    {
                        this.tMaille[1].isMailleCoteEsc = false;
                        this.tMaille[5].isMailleEntreeEsc = false;
                    }
                }
            }
        }

        public void suprEscalierMailleCote()
        {
            // A side mesh finds its stair at tMaille[3] or else tMaille[5]. Calling suprEscalier
            // on that stair can in turn reset this mesh's side flag.
            if (this.tMaille[3] != null && this.tMaille[3].isEscalier)
            {
                this.tMaille[3].suprEscalier();
            }
            else if (this.tMaille[5] != null && this.tMaille[5].isEscalier)
            {
                this.tMaille[5].suprEscalier();
            }
        }

        public void suprEscalierMailleEntree()
        {
            // An entrance mesh looks for its stair at tMaille[7], then tMaille[1].
            if (this.tMaille[7] != null && this.tMaille[7].isEscalier)
            {
                this.tMaille[7].suprEscalier();
            }
            else if (this.tMaille[1] != null && this.tMaille[1].isEscalier)
            {
                this.tMaille[1].suprEscalier();
            }
        }

        public bool isDeuxEscalier10pNext(InfoMaille iMaille)
        {
            InfoMaille
            left = iMaille.tMaille[1],
            bottom = iMaille.tMaille[5],
            right = iMaille.tMaille[7],
            top = iMaille.tMaille[3];

            // This counts stairs among iMaille and its neighbours 1, 5, 7 and 3. The result is
            // true as soon as the count is above zero, so a single stair is enough. iMaille and
            // its tMaille must not be null.
            int cpt = 0;
            if (iMaille.tMaille[1] != null && iMaille.tMaille[1].isEscalier)
            {
                cpt++;
            }
            if (iMaille.tMaille[5] != null && iMaille.tMaille[5].isEscalier)
            {
                cpt++;
            }
            if (iMaille.tMaille[7] != null && iMaille.tMaille[7].isEscalier)
            {
                cpt++;
            }
            if (iMaille.tMaille[3] != null && iMaille.tMaille[3].isEscalier)
            {
                cpt++;
            }
            if (iMaille.isEscalier)
            {
                cpt++;
            }
            return cpt > 0;
        }

        public void addAcces(int idTypeAcces)
        {
            // The access type is passed straight to the subclass rule. On refusal the flag is
            // cleared and a fixed French message is shown.
            if (isAccesPosible(idTypeAcces)) isAcces = true;
            else
            {
                isAcces = false;
                MessageBox.Show("Vous ne pouvez pas placer d'accès ici !");
            }
        }

        public void addEscalier(int idTypeAcces)
        {
            // On success the isEscalier setter clears every other state. On refusal isAcces takes
            // the current stair flag.
            if (isAccesPosible(idTypeAcces)) isEscalier = true;
            else
            {
                isAcces = isEscalier;
                MessageBox.Show("Vous ne pouvez pas placer d'accès ici !");
            }
        }

        public void rmAcces()
        {
            this.isAcces = false;
        }

        public void rmControlMaille()
        {
            // The control is removed from its parent before it is disposed. The diagonal controls
            // go as well, and rmControlDiag also clears each isDiag.
            if (controlMaille != null)
            {
                Control ctrParent = controlMaille.Parent;
                if (ctrParent != null) ctrParent.Controls.Remove(controlMaille);
                controlMaille.Dispose();
                controlMaille = null;
            }

            diagLeft?.rmControlDiag();
            if (diagTop != null) diagTop.rmControlDiag();
            if (diagRight != null) diagRight.rmControlDiag();
            if (diagBottom != null) diagBottom.rmControlDiag();
        }

        //indique si cette maille peut etre inclus dans une structure
        public bool isVolPossible()
        {
            bool ok = true;

            // For each corner (0, 2, 4 and 6), the mesh is refused when that corner is structural
            // but both edge neighbours flanking it are not. For example, tMaille[0] structural
            // with tMaille[7] and tMaille[1] outside gives false. The tests stop at the first
            // match.
            if (MailleIsStructVol(tMaille[0]) && MailleIsNotStructVol(tMaille[7]) && MailleIsNotStructVol(tMaille[1])) ok = false;
            else if (MailleIsStructVol(tMaille[2]) && MailleIsNotStructVol(tMaille[1]) && MailleIsNotStructVol(tMaille[3])) ok = false;
            else if (MailleIsStructVol(tMaille[4]) && MailleIsNotStructVol(tMaille[3]) && MailleIsNotStructVol(tMaille[5])) ok = false;
            else if (MailleIsStructVol(tMaille[6]) && MailleIsNotStructVol(tMaille[5]) && MailleIsNotStructVol(tMaille[7])) ok = false;

            return ok;
        }


        //indique si cette maille fait partie du volume utile
        //permet de desactiver les diag traverssantes de maille du bord
        public bool isVolMaille()
        {
            // Stair, access and stabiliser meshes still count as part of the volume here.
            return !isMur && !isVide && !isDegagement;
        }

        //fabrique le controle de cette maille
        public Control createControlMaille()
        {
            // The control starts with the plain floor look until majControl repaints it. Its Tag
            // leads back to this mesh, and the caller adds it to a parent.
            Control ctrContainer = new Control();
            ctrContainer.BackColor = Color.LightSteelBlue;
            ctrContainer.BackgroundImage = FM_Volume.imgSplh;
            ctrContainer.BackgroundImageLayout = ImageLayout.Zoom;
            ctrContainer.Tag = this;
            ctrContainer.Cursor = FM_Volume.cursor;

            //on met un info bulle acces
            var infoBulle = new ToolTip();
            infoBulle.SetToolTip(ctrContainer, maRM.GetString("InfoVolumeClickAcces"));

            this.controlMaille = ctrContainer;
            return ctrContainer;
        }

        #endregion fonctions
    }
}
