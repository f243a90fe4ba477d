/*
 * Builds ribbon push-button data for external command types. Captions and tooltips are looked up
 * in the Lang resources under keys built from "Rib", the text and "Txt" or "Tt". 32- and 16-pixel
 * icons are loaded from the command assembly's WPF resources through pack URIs. A default image
 * name is derived by trimming "Command" from a type name. The Revit status bar text is set through
 * native window calls.
 */
using Autodesk.Revit.UI;
using System;
using System.Diagnostics;
using System.Reflection;
using System.Resources;
using System.Windows.Media.Imaging;
using ALRERIA.Resources.Langs;

namespace VALRATIA
{
    public static class UIUtils
    {
        private static ResourceManager maRM = new ResourceManager(typeof(Lang));

        #region UIUtils.CreatePushButton<T>
        public static PushButtonData CreatePushButton<T>(
          string text, string imageName)
          where T : IExternalCommand
        {
            Assembly a = Assembly.GetAssembly(typeof(T));
            // The command's full type name serves as both the button name and the class to run.
            // For text "Symetrie", the caption key is "RibSymetrieTxt"; a missing key makes
            // GetString return null.
            var data = new PushButtonData(typeof(T).FullName, maRM.GetString("Rib" + text + "Txt"), a.Location, typeof(T).FullName);
            // For imageName "Symetrie", the images are Resources/Symetrie32.png and
            // Resources/Symetrie16.png in the command's assembly.
            data.LargeImage = GetImage(a, string.Format(
              "Resources/{0}32.png", imageName));
            data.Image = GetImage(a, string.Format(
              "Resources/{0}16.png", imageName));
            data.ToolTip = maRM.GetString("Rib" + text + "Tt");
            return data;
        }

        public static PushButtonData CreatePushButton<T1, T2>(
          string text, string imageName)
          where T1 : IExternalCommand
          where T2 : IExternalCommandAvailability
        {
            var data = CreatePushButton<T1>(text, imageName);
            // T2's full name is registered as the availability class that decides when the button
            // is enabled.
            data.AvailabilityClassName = typeof(T2).FullName;
            return data;
        }

        public static string GetImageNameDef<T>()
          where T : IExternalCommand
        {
            string typeName = typeof(T).Name;
            // Drops the last seven characters, so SymetrieCommand gives Symetrie; a type name
            // shorter than seven characters throws.
            return typeName.Substring(0,typeName.Length-"Command".Length);
        }
        #endregion

        #region GetImage
        public static BitmapImage GetImage(Assembly assembly, string resourcePath)
        {
            BitmapImage img = new BitmapImage();

            string assemblyName = assembly.GetName().Name;

            string packUriString = String.Format(
              "pack://application:,,,/{0};component/{1}",
              assemblyName, resourcePath);

            img.BeginInit();
            try
            {
                // OnLoad reads the image fully at EndInit, and IgnoreImageCache bypasses WPF's
                // image cache. Both must be set between BeginInit and EndInit, which the finally
                // block always reaches.
                img.CacheOption = BitmapCacheOption.OnLoad;
                img.CreateOptions = BitmapCreateOptions.IgnoreImageCache;
                img.UriSource = new Uri(packUriString);
            }
            finally { img.EndInit(); }
            return img;
        }
        #endregion // GetImage

        #region SetStatusText
        /// <summary>
        /// Set the Revit status bar text.
        /// </summary>
        /// <param name="text"></param>
        public static void SetStatusText(string text)
        {
            // Searches the main window's children for the Win32 status bar class with an empty
            // title; if none is found, nothing is changed.
            IntPtr revitStatusBarHandle = NativeMethods.FindWindowEx(
              Process.GetCurrentProcess().MainWindowHandle, IntPtr.Zero,
              "msctls_statusbar32", "");

            if (revitStatusBarHandle != IntPtr.Zero)
            {
                NativeMethods.SetWindowText(revitStatusBarHandle, text);
            }
        }
        #endregion // SetStatusText
    }
}
