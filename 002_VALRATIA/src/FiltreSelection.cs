/*
 * Builds, from picked family instances, a two-level list for the selection filter: one entry per
 * family name, sorted, each holding its type names and how many instances use each. ResetFilters
 * unchecks the entries of that same list.
 */
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using ALRERIA.Interfaces.FiltreSelection;

namespace VALRATIA
{
    /// <summary>
    /// The families and types of the selected instances, with how many instances each type has,
    /// for the selection filter window (FenetreFiltreSelection).
    /// </summary>
    public class FiltreSelection : IFiltreSelection
    {
        private readonly List<IFamilyTypeInfo> familles;

        public FiltreSelection(List<FamilyInstance> instances)
        {
            // Instances of one family that share a type name merge into one TypeInfo. An empty
            // input gives an empty list.
            familles = instances
                .GroupBy(i => i.Symbol.Family.Name)
                .OrderBy(g => g.Key)
                .Select(g =>
                {
                    // The family is created before its types so that each TypeInfo can point back
                    // to it through Parent.
                    var famille = new FamilyTypeInfo { FamilyName = g.Key };
                    famille.Types = g.GroupBy(i => i.Symbol.Name)
                        .OrderBy(t => t.Key)
                        .Select(t => (ITypeInfo)new TypeInfo { TypeName = t.Key, Count = t.Count(), Parent = famille })
                        .ToList();
                    return (IFamilyTypeInfo)famille;
                })
                .ToList();
        }

        /// <summary>
        /// This returns the stored list itself, so check marks set through it are the ones
        /// ResetFilters clears.
        /// </summary>
        public List<IFamilyTypeInfo> GetFamilyTypeData()
        {
            return familles;
        }

        /// <summary>Unchecks every family and type.</summary>
        public void ResetFilters()
        {
            foreach (IFamilyTypeInfo famille in familles)
            {
                famille.IsChecked = false;
                foreach (ITypeInfo type in famille.Types)
                {
                    type.UpdateFromFamily(false);
                }
            }
        }
    }
}
