/*
 * Implements ITracable with a tracer that adds nothing to the plan.
 */
namespace Noemi.Metier.Volume
{
    public class Auvent : ITracable
    {
        #region ITracable Membres

        public void tracer(Plan myPlan)        
        {
        }

        #endregion
    }
}
