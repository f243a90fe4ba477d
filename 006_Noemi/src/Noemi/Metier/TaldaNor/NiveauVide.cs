/*
 * Stands for an empty level: it sets its height to 1, and its tracer adds nothing to the plan.
 */
namespace Noemi.Metier.TaldaNor
{
    public class NiveauVide : NiveauDeBase
    {
        public NiveauVide() : base()
        {
            base.hauteur = 1;
        }

        public override void tracer(Plan myPlan)
        {
        }
    }
}
