using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.MigraDoc.DocumentObjectModel.Shapes;
using PdfSharpCore.Utils;
using SixLabors.ImageSharp.PixelFormats;
using Image = MigraDocCore.DocumentObjectModel.Shapes.Image;

namespace Noemi
{
    /// <summary>
    /// The code adds pictures by file name, as the classic MigraDoc does; the served MigraDocCore
    /// takes an image source, read here with ImageSharp (PdfSharpCore's ImageSharpImageSource).
    /// </summary>
    public static class MigraDocImages
    {
        public static ImageSource.IImageSource Source(string path)
        {
            if (ImageSource.ImageSourceImpl == null)
            {
                ImageSource.ImageSourceImpl = new ImageSharpImageSource<Rgba32>();
            }
            return ImageSource.FromFile(path);
        }

        public static Image AddImage(this Paragraph paragraph, string path)
        {
            return paragraph.AddImage(Source(path));
        }
    }
}
