/*
 * Holds the boolean flags describing what one side carries: frame, lower and upper entries, MD,
 * liaison, extension, two diagonal variants and Gc. Each flag is a plain field behind a property
 * with no checks, so any combination can be set.
 */
namespace Noemi.Presentation.TaldaNor
{
    public class InfoSide
    {
        private bool isCadre;

        public bool IsCadre
        {
            get { return isCadre; }
            set { isCadre = value; }
        }
        private bool isEntreeBas;

        public bool IsEntreeBas
        {
            get { return isEntreeBas; }
            set { isEntreeBas = value; }
        }
        private bool isEntreeHaut;

        public bool IsEntreeHaut
        {
            get { return isEntreeHaut; }
            set { isEntreeHaut = value; }
        }
        private bool isMD;

        public bool IsMD
        {
            get { return isMD; }
            set { isMD = value; }
        }
        private bool isLiaison;

        public bool IsLiaison
        {
            get { return isLiaison; }
            set { isLiaison = value; }
        }
        private bool isExtension;

        public bool IsExtension
        {
            get { return isExtension; }
            set { isExtension = value; }
        }
        private bool isDiagoRevers;

        public bool IsDiagoRevers
        {
            get { return isDiagoRevers; }
            set { isDiagoRevers = value; }
        }
        private bool isDiagoInt;

        public bool IsDiagoInt
        {
            get { return isDiagoInt; }
            set { isDiagoInt = value; }
        }
        private bool isGc;

        public bool IsGc
        {
            get { return isGc; }
            set { isGc = value; }
        }

        /// <summary>
        /// All flags start false, the bool default.
        /// </summary>
        public InfoSide()
        { }

        /// <summary>
        /// Clears seven of the nine flags but leaves IsEntreeBas and IsEntreeHaut as they were, so
        /// a side's entries survive rmSide.
        /// </summary>
        public void rmSide()
        {
            IsCadre = false;
            IsMD = false;
            IsLiaison = false;
            IsExtension = false;
            IsDiagoRevers = false;
            IsDiagoInt = false;
            IsGc = false;
        }
    }
}
