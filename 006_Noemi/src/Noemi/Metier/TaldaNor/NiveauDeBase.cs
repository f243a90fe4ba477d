/*
 * Abstract base for a level stacked in a MailleVolumeTec. It keeps its vertical span (Z1, hauteur
 * and the derived Z2), a reference to its owning cell and optional plinths on four sides. Its
 * virtual flags all default to false for subclasses to override. Neighbour lookups are delegated
 * to the owning cell, which resolves them by this level's index, and drawing is left to each
 * subclass through tracer.
 */
using Noemi.Utilitaires;

namespace Noemi.Metier.TaldaNor
{
    public abstract class NiveauDeBase : INiveau, ITracable, IChildItem<MailleVolumeTec>
    {
        #region variables membres

        /// <summary>
        /// One plinth per side, where null means none, which is what the isPlinthe properties test.
        /// They are protected so that subclasses can set them.
        /// </summary>
        protected Plinthe plintheInt;
        protected Plinthe plintheExt;
        protected Plinthe plintheG;
        protected Plinthe plintheD;
        #endregion
        #region accesseur

        public float Z1{get;set;}
        public float hauteur { get; set; }
        /// <summary>
        /// Top of the level, computed on each read: Z1 = 200 and hauteur = 50 give 250.
        /// </summary>
        public float Z2
        {
            get
            {
                return Z1 + hauteur;
            }
        }

        /// <summary>
        /// Defaults to false, and subclasses override it to report a floor. MailleVolumeTec.majGC
        /// and majPlinthe test neighbours with it.
        /// </summary>
        public virtual bool isPlancher
        {
            get { return false; }
        }

        public virtual bool isAcces
        {
            get { return false; }
        }

        public virtual bool isInverse
        {
            get { return false; }
        }

        public virtual bool isPorteeX
        {
            get { return false; }
        }

        /// <summary>
        /// The base setter discards the value while the getter stays false, so a subclass must
        /// override both for the flag to change.
        /// </summary>
        public virtual bool isRenforcee
        {
            get { return false; }
            protected set { }
        }

        /// <summary>
        /// Owning cell, set through the explicit IChildItem parent. Every GetNiveau method below
        /// depends on it.
        /// </summary>
        public MailleVolumeTec myMaille { get; internal set; }
        MailleVolumeTec IChildItem<MailleVolumeTec>.parent
        {
            get { return this.myMaille; }
            set { this.myMaille = value; }
        }


        public virtual bool isDiagoInt
        {
            get { return false; }
        }

        public virtual bool isDiagoExt
        {
            get { return false; }
        }

        public virtual bool isDiagoG
        {
            get { return false; }
        }

        public virtual bool isDiagoD
        {
            get { return false; }
        }

        public virtual bool isDiagoHorizontal
        {
            get { return false; }
        }

        public bool isPlintheInt
        {
            get { return this.plintheInt != null; }
        }

        public bool isPlintheExt
        {
            get { return this.plintheExt != null; }
        }

        public bool isPlintheG
        {
            get { return this.plintheG != null; }
        }

        public bool isPlintheD
        {
            get { return this.plintheD != null; }
        }


        public virtual bool isConsoleInt
        {
            get { return false; }
        }
        public virtual bool isConsoleExt
        {
            get { return false; }
        }
        public virtual bool isConsoleG
        {
            get { return false; }
        }
        public virtual bool isConsoleD
        {
            get { return false; }
        }

        public virtual bool isGardeCorpsInt
        {
            get { return false; }
        }
        public virtual bool isGardeCorpsExt
        {
            get { return false; }
        }
        public virtual bool isGardeCorpsG
        {
            get { return false; }
        }
        public virtual bool isGardeCorpsD
        {
            get { return false; }
        }

        public virtual bool isAmarrageInt
        {
            get { return false; }
        }
        public virtual bool isAmarrageExt
        {
            get { return false; }
        }
        public virtual bool isAmarrageG
        {
            get { return false; }
        }
        public virtual bool isAmarrageD
        {
            get { return false; }
        }
        #endregion

        #region Methodes

        /// <summary>
        /// Each lookup passes this level to the owning cell, which finds it by index. With myMaille
        /// unset, these throw a NullReferenceException.
        /// </summary>
        public INiveau GetNiveauDessus()
        {
            return this.myMaille.GetNiveauDessus(this);
        }
        public INiveau GetNiveauDessous()
        {
            return this.myMaille.GetNiveauDessous(this);
        }

        public INiveau GetNiveauDroite()
        {
            return this.myMaille.GetNiveauDroite(this);
        }

        public INiveau GetNiveauGauche()
        {
            return this.myMaille.GetNiveauGauche(this);
        }

        public INiveau GetNiveauDevant()
        {
            return this.myMaille.GetNiveauDevant(this);
        }

        public INiveau GetNiveauDerriere()
        {
            return this.myMaille.GetNiveauDerriere(this);
        }


        /// <summary>
        /// Each concrete level draws itself here, and MailleVolumeTec.tracer calls this for every
        /// level in order.
        /// </summary>
        public abstract void tracer(Plan myPlan);
        #endregion
    }
}
