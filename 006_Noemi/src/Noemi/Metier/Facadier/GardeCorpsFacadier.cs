/*
 * Holds one guardrail placement and, when drawn, builds block names from a prefix chosen by the
 * configuration id and the length, then adds them to the Plan at the insertion point. The
 * lisseSousLisse configuration adds a pair of blocks and the other three listed ids add one block
 * raised by decalageGardeCorps; an id outside the four listed adds nothing.
 */
namespace Noemi.Metier.Facadier
{
    public class GardeCorpsFacadier: ITracable
    {
        /// <summary>
        /// pas de controle
        /// </summary>
        public PointInsert point;
        public float decalageGardeCorps;
        public int longueurMaille;
        public ConfigurationFacadier configFacadier { get;set;}

        public GardeCorpsFacadier()
        {}

        /// <summary>
        /// Leaves the Z offset at 0, so the block goes in at the point's own Z.
        /// </summary>
        public GardeCorpsFacadier(PointInsert point, ConfigurationFacadier configFacadier,int longueurMaille) {
            this.point = point;
            this.configFacadier = configFacadier;
            this.longueurMaille = longueurMaille;
            this.decalageGardeCorps = 0;
        }

        public GardeCorpsFacadier(PointInsert point, ConfigurationFacadier configFacadier, int longueurMaille,bool coteConsole)
        {
            this.point = point;
            this.configFacadier = configFacadier;
            this.longueurMaille = longueurMaille;
            this.decalageGardeCorps = 0;
        }

        public GardeCorpsFacadier(PointInsert point, float decalageGardeCorps, ConfigurationFacadier configFacadier, int longueurMaille)
        {
            this.point = point;
            this.configFacadier = configFacadier;
            this.decalageGardeCorps = decalageGardeCorps;
            this.longueurMaille = longueurMaille;
        }

        public void tracer(Plan myPlan)
        {
            // configFacadier must be set before drawing, since its idConfig is read without a null
            // check; the default constructor leaves it null.
            if (configFacadier.idConfig == "classiqueMDS" || configFacadier.idConfig == "departMDS")
                tracerGardeCorps(myPlan);
            else if (configFacadier.idConfig == "GCDouble")
                tracerGardeCorpsDouble(myPlan);
            else if (configFacadier.idConfig == "lisseSousLisse")
                tracerGardeCorpsMoise(myPlan);
        }

        private void tracerGardeCorps(Plan myPlan)
        {
            string idBloc = "45MDS";

            // Lengths under 100 get a leading zero: 80 gives 45MDS080, 250 gives 45MDS250.
            if (longueurMaille < 100)
                idBloc += "0";

            idBloc += longueurMaille.ToString();

            // The offset is added to the DeepCopy result rather than to the point field's own Z.
            PointInsert tempPoint=this.point.DeepCopy();
            
            tempPoint.Z=tempPoint.Z + decalageGardeCorps;

            myPlan.AddEntity(idBloc, tempPoint);
        }

        private void tracerGardeCorpsDouble(Plan myPlan)
        {
            string idBloc = "45GCD";

            if (longueurMaille < 100)
                idBloc += "0";

            idBloc += longueurMaille.ToString();

            PointInsert tempPoint = this.point.DeepCopy();

            tempPoint.Z = tempPoint.Z + decalageGardeCorps;

            myPlan.AddEntity(idBloc, tempPoint);
        }

        private void tracerGardeCorpsMoise(Plan myPlan) {

            // Both names come from the same padded length, e.g. 80 gives LF080 and LRF080.
            string idBlocVertical = "LF";

            if (longueurMaille < 100)
                idBlocVertical += "0";

            idBlocVertical += longueurMaille.ToString();

            string idBlocHorizontal = "LRF";

            if (longueurMaille < 100)
                idBlocHorizontal += "0";

            idBlocHorizontal += longueurMaille.ToString();

            PointInsert tempPointVertical = this.point.DeepCopy();

            tempPointVertical.Z = tempPointVertical.Z ;

            myPlan.AddEntity(idBlocVertical, tempPointVertical);

            PointInsert tempPointHorizontal = this.point.DeepCopy();

            // The second block goes one unit below the point, and decalageGardeCorps is not
            // applied to either block in this case.
            tempPointHorizontal.Z = tempPointHorizontal.Z - 1;

            myPlan.AddEntity(idBlocHorizontal, tempPointHorizontal);
        }
    }
}
