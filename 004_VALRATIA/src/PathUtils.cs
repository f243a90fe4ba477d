using System.IO;

namespace VALRATIA
{
    /// <summary>
    /// Helpers for building unique temporary file paths.
    /// </summary>
    internal static class PathUtils
    {
        /// <summary>
        /// Create a temporary file name with the given extension 
        /// and return its pathname. The file is created, so that 
        /// it is guaranteed to be unique.
        /// </summary>
        /// <param name="extension">L'extension pour le fichier */</param>
        /// <param name="prefix">Le prefix pour le nom du fichier */</param>
        /// <returns>Path name, e.g. C:\Users\user\AppData\Local\Temp\l0a0d3tb.rfa</returns>
        public static string GetTempFileName(string extension, string prefix = null)
        {
            string path;

            int attempt = 0;

            bool ok = false;

            do
            {
                // Only the random name changes between tries; extension and prefix stay fixed.
                path = Path.GetRandomFileName();

                // GetRandomFileName includes a period between the 
                // file name and extension; remove it first.

                path = Path.ChangeExtension(path, extension);

                // A prefix is glued on with no separator, so "NOEMI" and "ab.rfa" give
                // "NOEMIab.rfa".
                if (!string.IsNullOrEmpty(prefix))
                {
                    path = prefix + path;
                }

                path = Path.Combine(Path.GetTempPath(), path);

                try
                {
                    // CreateNew fails when the file already exists, which is how a name clash is
                    // found; the empty file is left on disk for the caller.
                    using (new FileStream(path, FileMode.CreateNew)) { }

                    ok = true;
                }
                catch (IOException ex)
                {
                    // Gives up after 10 failed attempts and keeps the last IO error as the inner
                    // exception.
                    if (++attempt == 10)
                    {
                        throw new IOException(
                          "No unique temporary file name is available.", ex);
                    }
                }
            }
            while (!ok);

            return path;
        }
    }
}
