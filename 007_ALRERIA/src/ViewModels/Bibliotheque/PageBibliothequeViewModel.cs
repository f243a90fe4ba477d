/*
 * Declares an empty view-model class for the library page; it has no state or commands and only
 * serves as that page's data context.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Mechanical;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi_Metier.Bibliotheque.PieceType;
using Noemi.Metier.Interfaces.Temporel;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Threading;

namespace ALRERIA.ViewModels.Bibliotheque {
    public class PageBibliothequeViewModel {
    }
}
