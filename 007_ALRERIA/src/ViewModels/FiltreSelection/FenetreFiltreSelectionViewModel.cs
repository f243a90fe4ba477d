/*
 * Builds a two-level check list of families and their types from the model, and keeps the two
 * levels in step. Checking or unchecking a family sets each of its types the same way, and a type
 * change updates its parent family. Everything starts checked. Both directions share the
 * _isUpdating flag, so a change made by one handler does not start the other one again.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using ALRERIA.Interfaces.FiltreSelection;
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace ALRERIA.ViewModels.FiltreSelection
{
    public class FenetreFiltreSelectionViewModel : ObservableObject
    {
        public IFiltreSelection Model { get; }
        private ObservableCollection<IFamilyTypeInfo> _familyTypeList;
        public ObservableCollection<IFamilyTypeInfo> FamilyTypeList
        {
            get => _familyTypeList;
            set => SetProperty(ref _familyTypeList, value);
        }
        /// <summary>
        /// Set while either handler is changing check states. The other handler sees it and
        /// returns, which stops family-to-type and type-to-family updates from bouncing back and
        /// forth.
        /// </summary>
        private bool _isUpdating = false;

        public FenetreFiltreSelectionViewModel(IFiltreSelection model)
        {
            Model = model;

            // On charge la collection des familles/types AVANT d'attacher les événements
            FamilyTypeList = new ObservableCollection<IFamilyTypeInfo>(Model.GetFamilyTypeData());

            // On coche tout AVANT d'attacher les événements
            foreach (var family in FamilyTypeList)
            {
                family.IsChecked = true;
                foreach (var type in family.Types)
                {
                    type.IsChecked = true;
                    // Each lambda captures its own type and family, because foreach variables are
                    // fresh on each pass. A change is therefore routed to the right parent.
                    type.PropertyChanged += (s, e) =>
                    {
                        if (e.PropertyName == nameof(type.IsChecked))
                            HandleTypeCheckedState(type, family);
                    };
                }
                family.PropertyChanged += (s, e) =>
                {
                    if (e.PropertyName == nameof(family.IsChecked))
                        HandleFamilyCheckedState(family);
                };
            }
        }

        private void HandleTypeCheckedState(ITypeInfo type, IFamilyTypeInfo family)
        {
            if (_isUpdating) return;
            _isUpdating = true;

            try
            {
                // The flag is already set here. If the family's own update changes its IsChecked,
                // HandleFamilyCheckedState returns early, so the sibling types are not unchecked
                // in turn.
                if (!type.IsChecked)
                {
                    // Type décoché → mettre à jour famille parente manuellement
                    family.UpdateFamilyCheckedState();
                    return;
                }

                // Reached only when a type was checked. The family becomes checked once every one
                // of its types is checked; if any remain unchecked, the family is left as it is.
                bool allChildrenChecked = family.Types.All(t => t.IsChecked);
                if (allChildrenChecked)
                {
                    // Toute la famille doit être checkée
                    family.IsChecked = true;
                }
            }
            finally
            {
                _isUpdating = false;
            }
        }

        private void HandleFamilyCheckedState(IFamilyTypeInfo family)
        {
            if (_isUpdating) return;
            _isUpdating = true;

            try
            {
                if (family.IsChecked)
                {
                    // Propagation vers enfants
                    foreach (var type in family.Types)
                    {
                        type.IsChecked = true;
                    }
                }
                else
                {
                    foreach (var type in family.Types)
                    {
                        type.IsChecked = false;
                    }
                }
            }
            finally
            {
                _isUpdating = false;
            }
        }
    }
}
