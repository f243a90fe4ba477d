/*
 * Loads the RessourceStyle dictionary's XAML once, guarded by _contentLoaded, and receives the
 * named TextWarning_Longueur element through Connect.
 */
using System;
using System.Windows.Controls;

namespace Noemi.Views.Alsazo.Style
{
    /// <summary>
    /// Code behind pour le fichier XAML
    /// </summary>
    public partial class RessourceStyle : System.Windows.ResourceDictionary, System.Windows.Markup.IComponentConnector
    {
        internal System.Windows.Controls.TextBlock TextWarning_Longueur;

        private bool _contentLoaded;

        /// <summary>
        /// Initialisation
        /// </summary>
        public void InitializeComponent()
        {
            if (_contentLoaded)
            {
                return;
            }
            _contentLoaded = true;
            var resourceLocater = new System.Uri("/NOEMI_ent;component/views/alsazo/style/ressourcestyle.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }

        /// <summary>
        /// The XAML loader calls this for each connected element. Id 1 is stored as
        /// TextWarning_Longueur and returns early; any other id only sets _contentLoaded.
        /// </summary>
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target)
        {
            if (connectionId == 1)
            {
                TextWarning_Longueur = (System.Windows.Controls.TextBlock)target;
                return;
            }
            _contentLoaded = true;
        }
    }
}
