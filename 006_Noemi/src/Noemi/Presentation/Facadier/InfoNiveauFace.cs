/*
 * Face-view levels built on InfoNiveau; each turns its settings into drawing elements on the
 * underlying _niveau through maj* calls. InfoNiveauFace adds left and right amarrage geometry and
 * flags, and it skips every update for an empty level. The two passage-piéton subclasses replace
 * majAutoMaille with their own fixed call sequence. Those sequences do not call the base version,
 * so they have no emptiness check and add no amarrage.
 */
using System.Windows.Forms;
using Noemi.Metier.Facadier;
using System.Resources;

namespace Noemi.Presentation.Facadier
{
    public class InfoNiveauFace : InfoNiveau, IGraphControl
    {
        public InfoNiveauFace[] tNiveau;
        protected ResourceManager maRM;
        ConfigurationFacadier _configFacadier;

        /// <summary>
        /// Left amarrage position and size, passed unchanged to _niveau.addAmarrageG when
        /// isAmarrageG is set; the right-hand set below is used the same way.
        /// </summary>
        public int xAmarG;
        public int yAmarG;
        public int heightAmarGauche;
        public int widthAmarGauche;

        public int xAmarD;
        public int yAmarD;
        public int heightAmarDroit;
        public int widthAmarDroit;
        public bool amarGaucheBord = false;
        public bool amarDroitBord = false;

        bool _isAmarrageG;
        bool _isAmarrageD;
        public bool isAmarrageG
        {
            get
            {
                return _isAmarrageG;
            }

            set
            {
                if (value)
                    _isAmarrageG = true;
                else
                    _isAmarrageG = false;
            }
        }
        public bool isAmarrageD
        {
            get
            {
                return _isAmarrageD;
            }

            set
            {
                if (value)
                    _isAmarrageD = true;
                else
                    _isAmarrageD = false;
            }
        }


        public bool isGaucheDroiteAcces = true;

        public InfoNiveauFace()
        { }


        public InfoNiveauFace(int width, int height, int etageNiv, InfoMaille maille, float _ratio) : base(width, height, etageNiv, maille, _ratio)
        {
            // Runs after the base constructor, so rec receives the _rectangle as it stands once
            // that constructor has finished.
            this.rec = this._rectangle;
        }

        public override void majAutoMaille()
        {
            // An empty level gets no elements at all. Otherwise the base elements come first, then
            // amarrage, then garde-corps.
            if(!this._isVide)
            {
                base.majAutoMaille();
                majAmarrage();
                majGC();
            }
          
        }

        protected override void reset()
        {
            // Clears both amarrage flags after the base reset, so a reset level adds no amarrage
            // until a flag is set again.
            base.reset();
            isAmarrageD = false;
            isAmarrageG = false;
        }

        public void paramInsertMaille(InfoNiveauFace beforeIMaille, InfoNiveauFace afterIMaille)
        {
            // A level inserted with no level before it is made empty. With a level before it,
            // isVide is left unchanged.
            if(beforeIMaille == null)
            {
                this.isVide = true;
            }
        }

        public void majAmarrage()
        {
            // Each side is handled on its own, and the bord flag is passed through so the drawing
            // can choose its shape.
            if(this._isAmarrageG)
            {
                this._niveau.addAmarrageG(xAmarG, yAmarG, heightAmarGauche, widthAmarGauche, this.amarGaucheBord);
            }

            if(this._isAmarrageD)
            {
                this._niveau.addAmarrageD(xAmarD, yAmarD, heightAmarDroit, widthAmarDroit, this.amarDroitBord);
            }
        }
    }

    public class InfoNiveauFacePassagePieton : InfoNiveauFace
    {
        public InfoNiveauFacePassagePieton(int width, int height, int etageNiv, InfoMaille maille, float _ratio) : base(width, height, etageNiv, maille, _ratio)
        { }

        public override void majAutoMaille()
        {
            // Access and diagonals depend on their flags. Montant, garde-corps and plancher are
            // always added, in that order.
            if (this.isAcces)
                majAcces();
            majMontant();
            if (this._isDiag)
                majDiag();
            majGC();
            majPlancher();
        }
    }

    public class InfoNiveauFaceDepartPassagePieton : InfoNiveauFace
    {
        public InfoNiveauFaceDepartPassagePieton(int width, int height, int etageNiv, InfoMaille maille, float _ratio) : base(width, height, etageNiv, maille, _ratio)
        { }

        public override void majAutoMaille()
        {
            // Order: montants, diagonals if _isDiag, moises, cale-vérin, the passage's own moises,
            // then its face plancher; no garde-corps is added here.
            majMontant();
            if (this._isDiag)
                majDiagoPassagePieton();
            majMoise();
            majCaleVerrin();
            majMoisesPassagePieton();
            majPlancherPassagePietonFace();
        }

        /// <summary>
        /// Ajoutes les moises DU passage piéton
        /// </summary>
        public void majMoisesPassagePieton()
        {
            this._niveau.addMoiseMilieuPassagePieton();
            this._niveau.addMoiseBasPassagePieton();
            this._niveau.addMoiseHautPassagePieton();
        }

        /// <summary>
        /// Ajoutes les diagonales DU passage piéton
        /// </summary>
        public void majDiagoPassagePieton()
        {
            // isDiagInverse picks the inverse diagonal variant; otherwise the normal one is added.
            if (this.isDiagInverse)
            {
                this._niveau.addDiagInversePassagePieton();
            }
            else
            {
                this._niveau.addDiagPassagePieton();
            }

        }

        /// <summary>
        /// Ajoute les contours du plancher du passge piéton en FACE
        /// </summary>
        public void majPlancherPassagePietonFace()
        {
            this._niveau.addPlancherDepartPassagePietonFace();
        }
    }

}
