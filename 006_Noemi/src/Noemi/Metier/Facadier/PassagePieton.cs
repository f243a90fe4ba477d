namespace Noemi.Metier.Facadier
{
    /// <summary>
    /// Pedestrian passage drawn as a single named block at the given point.
    /// </summary>
    public class PassagePieton : ITracable
    {
        /// <summary>
        /// pas de controle
        /// </summary>
        private PointInsert point;
        private string bloc;

        public PassagePieton()
        { }

        /// <summary>
        /// PASSAGE PIETON
        /// </summary>
        /// <param name="_point"></param>
        /// <param name="_bloc"></param>
        public PassagePieton(PointInsert _point, string _bloc)
        {
            this.point = _point;
            this.bloc = _bloc;
        }

        
        public void tracer(Plan myPlan)
        {
            // The block name and point are passed through unchanged.
            myPlan.AddEntity(bloc, this.point);
        }

    }
}
