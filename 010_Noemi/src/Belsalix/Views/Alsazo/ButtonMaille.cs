/*
 * A WPF Button that keeps the MailleVolume given at construction for subclasses to use.
 */
using System.Windows.Controls;
using Belsalix.Metier.Volume;

namespace Belsalix.Views.Alsazo
{
    public class ButtonMaille : Button
    {
        protected MailleVolume maille;

        public ButtonMaille(MailleVolume maille)
        {
            this.maille = maille;
        }
    }
}
