/*
 * A WPF button that keeps the mesh volume it was created for, for subclasses to read.
 */
using System.Windows.Controls;
using Noemi.Metier.Volume;

namespace Noemi.Views.Alsazo {
    public class ButtonMaille : Button {
        protected MailleVolume maille;
        public ButtonMaille(MailleVolume maille) {
            this.maille = maille;
        }
    }
}
