/*
 * Window that lists Parametre rows in maDataGrid and lets the user sort them by the first column,
 * select all, delete the selection or close the window. The grid reads parametreList directly, so
 * removing from the list updates the displayed rows. Sorting goes through the grid's item view and
 * leaves the list order unchanged.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour WindowParametre.xaml
    /// </summary>
    public partial class WindowParametre : Window
    {
        /// <summary>
        /// ObservableCollection raises change notifications, so each Remove in supprimer_Click
        /// drops the matching row from the grid.
        /// </summary>
        public ObservableCollection<Parametre> parametreList = new ObservableCollection<Parametre>();
        public WindowParametre()
        {
            InitializeComponent();
            // Fills the list with eleven named entries before it is attached to the grid.
            parametreList.Add(new Parametre("Param1"));
            parametreList.Add(new Parametre("Param2"));
            parametreList.Add(new Parametre("Param3"));
            parametreList.Add(new Parametre("Param4"));
            parametreList.Add(new Parametre("Param5"));
            parametreList.Add(new Parametre("Param6"));
            parametreList.Add(new Parametre("Param7"));
            parametreList.Add(new Parametre("Param8"));
            parametreList.Add(new Parametre("Param9"));
            parametreList.Add(new Parametre("Param10"));
            parametreList.Add(new Parametre("Param11"));
            maDataGrid.ItemsSource = parametreList;

        }

        /// <summary>
        /// Both sort buttons delegate to SortDataGrid, which always sorts on the first column.
        /// </summary>
        private void ordreCroissant_Click(object sender, RoutedEventArgs e)
        {
            SortDataGrid(maDataGrid, System.ComponentModel.ListSortDirection.Ascending);
        }

        private void ordreDecroissant_Click(object sender, RoutedEventArgs e)
        {
            SortDataGrid(maDataGrid, System.ComponentModel.ListSortDirection.Descending);
        }

        private void selectAll_Click(object sender, RoutedEventArgs e)
        {
            maDataGrid.SelectAll();
        }

        private void ajouter_Click(object sender, RoutedEventArgs e)
        {

        }

        private void supprimer_Click(object sender, RoutedEventArgs e)
        {
            // Selected items are copied first, because removing rows from parametreList while
            // looping over SelectedItems would change that collection during the loop.
            List<Parametre> parametresSelectionnes = new List<Parametre>();
            for (int i = 0; i < maDataGrid.SelectedItems.Count; i++)
            {
                parametresSelectionnes.Add((Parametre)maDataGrid.SelectedItems[i]);
            }

            foreach (var parametre in parametresSelectionnes)
            {
                parametreList.Remove(parametre);
            }


        }

        private void annuler_Click(object sender, RoutedEventArgs e)
        {
            // Cancelling closes the window without touching the list.
            this.Close();
        }

        /// <summary>
        /// Sorts the grid view by the first column's SortMemberPath and does nothing when the grid
        /// has no columns.
        /// </summary>
        private static void SortDataGrid(DataGrid dataGrid, System.ComponentModel.ListSortDirection sortDirection = System.ComponentModel.ListSortDirection.Ascending)
        {
            if (dataGrid.Columns.Count > 0)
            {
                // Only the first column is used, whichever column the user last sorted.
                DataGridColumn column = dataGrid.Columns[0];

                // Clear current sort descriptions
                dataGrid.Items.SortDescriptions.Clear();

                // Add the new sort description
                dataGrid.Items.SortDescriptions.Add(new System.ComponentModel.SortDescription(column.SortMemberPath, sortDirection));

                // Apply sort
                foreach (var col in dataGrid.Columns)
                {
                    // Clearing every column's arrow and then setting the first one's makes the
                    // headers match the single active sort.
                    col.SortDirection = null;
                }
                column.SortDirection = sortDirection;

                // Refresh items to display sort
                dataGrid.Items.Refresh();
            }
        }
    }

    /// <summary>
    /// Row type for the grid. It has no change notification, so editing nomParametre in code after
    /// display does not refresh the row.
    /// </summary>
    public class Parametre
    {
        public string nomParametre { get; set; }
        public Parametre(string _nomParametre)
        {
            nomParametre = _nomParametre;
        }
    }
}
