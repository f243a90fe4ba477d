using System.Runtime.CompilerServices;

namespace ALRERIA.ViewModels.Bibliotheque {
    /// <summary>
    /// Passed as the DataContext of PageInsertionGeneral; it has no members of its own.
    /// </summary>
    public partial class PageInsertionGeneralViewModel {
    }
}
