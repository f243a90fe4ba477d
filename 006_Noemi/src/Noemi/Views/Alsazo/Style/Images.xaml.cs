/*
 * Loads the Images resource dictionary's XAML on the first InitializeComponent call;
 * _contentLoaded makes later calls return at once.
 */
using System;

namespace Noemi.Views.Alsazo.Style
{
    /// <summary>
    /// Code behind pour le fichier XAML
    /// </summary>
    public partial class Images : System.Windows.ResourceDictionary, System.Windows.Markup.IComponentConnector
    {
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
            var resourceLocater = new System.Uri("/NOEMI_ent;component/views/alsazo/style/images.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }

        /// <summary>
        /// Handles no connection id; it only sets _contentLoaded.
        /// </summary>
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target)
        {
            _contentLoaded = true;
        }
    }
}
