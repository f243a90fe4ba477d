/*
 * Declares an empty view-model class that the quick-insertion page receives through its
 * constructor and sets as its data context.
 */
using Autodesk.Revit.DB;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi_Metier.Bibliotheque;
using Noemi.Metier.Interfaces.bibliotheque;
using Noemi_Metier.Bibliotheque.PieceType;
using Noemi_Metier.Temporel;
using System.Windows.Interop;
using System.Windows;

namespace ALRERIA.ViewModels.Bibliotheque {
    public class PageInsertionRapideViewModel {
    }
}
