using Noemi.Metier.Volume;
using System.ComponentModel.Design;
using System.Runtime.InteropServices.WindowsRuntime;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Resources;

namespace Noemi.Views.Alsazo.ModelView
{
    /// <summary>
    /// Styling contract for the alsazo view. ParamColoneOritation receives a level and a floor
    /// count to orient a column.
    /// </summary>
    public interface StyleAlsazo
    {
       
        void setImagePack(Image imageAlsazo);
        DrawingGroup retourneGroupImage();

        void ParamColoneOritation(Niveau2DFace niv, int nbplancher);

    }
}
