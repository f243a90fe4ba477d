/*
 * Groups a facade structure's bays into three collections, each created with this structure as
 * owner. tracer draws every bay of mailles, then intMailles, then extMailles, in collection order.
 * copier builds a new structure and fills its collections with per-bay copies from
 * StructureMaille.copier, so no bay object is shared between original and copy.
 */
using Noemi.Metier;
using Noemi.Utilitaires;
using System.Xml.Serialization;

namespace Noemi.Metier.Facadier
{
    public class StructureFacadier : ITracable
    {
        public ChildItemCollection<StructureFacadier, StructureMaille> intMailles { get; internal set; }
        public ChildItemCollection<StructureFacadier, StructureMaille> extMailles { get; internal set; }
        public ChildItemCollection<StructureFacadier, StructureMaille> mailles { get; internal set; }

        public StructureFacadier()
        {
            // Passing this when creating each collection is what links added bays back to their
            // structure.
            this.intMailles = new ChildItemCollection<StructureFacadier, StructureMaille>(this);
            this.extMailles = new ChildItemCollection<StructureFacadier, StructureMaille>(this);
            this.mailles = new ChildItemCollection<StructureFacadier, StructureMaille>(this);
        }

        public void tracer(Plan myPlan)
        {
            // Drawing order is mailles, inner bays, then outer bays. Later entities are added
            // after earlier ones on the plan.
            foreach (StructureMaille item in this.mailles)
            {
                item.tracer(myPlan);
            }
            foreach (StructureMaille item in this.intMailles)
            {
                item.tracer(myPlan);
            }

            foreach (StructureMaille item in this.extMailles)
            {
                item.tracer(myPlan);
            }
        }

        public StructureFacadier copier()
        {
            StructureFacadier myStructure = new StructureFacadier();
            // Each collection is copied into the matching collection of the new structure, keeping
            // the order.
            foreach (StructureMaille structure in this.mailles)
            {
                myStructure.mailles.Add(structure.copier());
            }

            foreach (StructureMaille structure in this.intMailles)
            {
                myStructure.intMailles.Add(structure.copier());
            }

            foreach (StructureMaille structure in this.extMailles)
            {
                myStructure.extMailles.Add(structure.copier());
            }
            return myStructure;
        }
    }
}
