/*
 * Reads and writes single key values in an INI-format file whose path is fixed at construction,
 * through the Win32 private-profile functions that NativeMethods exposes.
 */
using System.Text;

namespace Noemi.Utilitaires
{
    class IniFile
    {
        private string path;

        public IniFile(string initPath)
        {
            path = initPath;
        }

        public string read(string section, string key)
        {
            // The buffer holds 1500 characters, and a missing key yields the empty default string.
            StringBuilder temp = new StringBuilder(500*3);

             NativeMethods.GetPrivateProfileString(section, key, "", temp, 500*3, path);

            return temp.ToString();

        }

        public void write(string section, string key, string value)
        {
            NativeMethods.WritePrivateProfileString(section, key, value, path);
        }
    }
}
