/*
 * Supplies the family and type rows for a filter view and resets its filters.
 */
using System.Collections.Generic;

namespace ALRERIA.Interfaces.FiltreSelection
{
    public interface IFiltreSelection
    {
        List<IFamilyTypeInfo> GetFamilyTypeData();
        void ResetFilters();
    }
}
