/*
 * Draws a post like its parent, then two 0.5-high beams starting at the level top Z2. Both beams
 * start 0.15 in from the cell's X1 and are 0.3 shorter than the cell. p1 is placed from the row's
 * Y2 side and p2 from its Y1 side.
 */
namespace Noemi.Metier.TaldaNor
{
    public class NiveauPoteauPoutre : NiveauPoteau
    {
        protected override void tracerMur(Plan myPlan)
        {
            tracerPoteau(myPlan);
            p1(myPlan);
            p2(myPlan);
        }

        private void p1(Plan myPlan)
        {

            float poutreLong = this.myMaille.longueur - 0.3f;
            // Example: row largeur 2.5 and cell longueur 1.0 give 1.25 - 0.5 + 0.3 = 1.05, with a
            // beam length of 0.7. Once longueur reaches largeur + 0.6 the result is zero or less,
            // and the beam is skipped.
            float poutreLarg = this.myMaille.myFile.largeur / 2 - this.myMaille.longueur / 2 + 0.3f;
            if (poutreLarg <= 0) return;
            float poutreHaut = 0.5f;
            float poutreX = this.myMaille.X1 + 0.15f;
            float poutreY = this.myMaille.myFile.Y2 + 0.15f;
            float poutreZ = this.Z2;
            myPlan.AddMur("BlockMur", poutreX, poutreY, poutreZ, poutreLong, poutreLarg, poutreHaut);            //poutre partie haute : "p1"
            myPlan.AddMur("BlockMurEO", poutreX, poutreY, poutreZ, poutreLong, poutreLarg, poutreHaut);
        }

        private void p2(Plan myPlan)
        {
            float poutreLong = this.myMaille.longueur - 0.3f;
            float poutreLarg = this.myMaille.myFile.largeur / 2 - this.myMaille.longueur / 2 + 0.3f;
            // Uses the same width formula as p1, so both beams are always skipped together.
            if (poutreLarg <= 0) return;
            float poutreHaut = 0.5f;
            float poutreX = this.myMaille.X1 + 0.15f;
            // Example: with poutreLarg 1.05 the beam starts at Y1 + 0.15 - 0.3 + 1.05 = Y1 + 0.9.
            float poutreY = this.myMaille.myFile.Y1 + 0.15f - 0.3f + poutreLarg;
            float poutreZ = this.Z2;
            myPlan.AddMur("BlockMur", poutreX, poutreY, poutreZ, poutreLong, poutreLarg, poutreHaut);            //poutre partie basse : "p2"
            myPlan.AddMur("BlockMurEO", poutreX, poutreY, poutreZ, poutreLong, poutreLarg, poutreHaut);
        }
    }
}
