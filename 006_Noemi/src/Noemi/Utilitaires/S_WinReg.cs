/*
 * Wraps the Windows registry behind a single lazily created instance. Reads and writes go to
 * HKEY_CURRENT_USER, except getLocReg, which reads HKEY_LOCAL_MACHINE. The named helpers fix the
 * path to the product key, to a company subkey chosen from Constante.societe, or to its parameter
 * and GAE subkeys. Getters return null or 0 when the key or value is absent, and setters create
 * missing keys.
 */
using Microsoft.Win32;

namespace Noemi.Utilitaires
{
    // Class Singleton : Toujours qu'une instance de cette classe !
    public class S_WinReg
    {
        /// <summary>
        /// volatile ensures other threads see a fully built instance once the reference is set,
        /// which the double-checked lock in Instance relies on.
        /// </summary>
        private static volatile S_WinReg instance;
        private static object syncRoot = new object();
        private const string CheminRegistre = @"Software\NOEMI";
        RegistryKey CurrentUserKey;
        RegistryKey LocalMachineKey;

        /// <summary>
        /// Evaluated on every access, so a later change to Constante.societe sends the following
        /// calls to the other subkey.
        /// </summary>
        private static string CheminRegistreSociete
        {
            get
            {
                if (Constante.societe == "EE")
                {
                    return @"Software\NOEMI\TELTARIX";
                }
                else
                {
                    return @"Software\NOEMI\MILLS";
                }
            }
        }

        private static string CheminRegistreParametres
        {
            get { return CheminRegistreSociete + @"\_Parametres"; }
        }

        private static string CheminRegistreGAE
        {
            get { return CheminRegistreSociete + @"\GAE"; }
        }

        // spécif ACAD traitée plus proprement sans HKEY_LOCAL_MACHINE
        private static string CheminRegistreACAD
        {
            // Fixed path; unlike the other path properties, it does not depend on
            // Constante.societe.
            get { return @"Software\NOEMI\TELTARIX\_Parametres"; }
        }

        private S_WinReg()
        { 
            CurrentUserKey = Registry.CurrentUser;
            LocalMachineKey = Registry.LocalMachine;
        }

        public static S_WinReg Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        if (instance == null)
                            instance = new S_WinReg();
                    }
                }

                return instance;
            }
        }

        /// <summary>
        /// Returns null when the subkey or the value is missing; any other value is turned into
        /// text, so a DWORD 5 comes back as "5" and a binary value as "System.Byte[]".
        /// </summary>
        private string getReg(RegistryKey rKey, string path, string name)
        {
            if (rKey.OpenSubKey(path, false) == null)
                return null;

            object OB = rKey.OpenSubKey(path, false).GetValue(name);
            if (OB == null)
                return null;
            else
                return OB.ToString();
        }
        public string getReg(string path, string name)
        {
            return getReg(CurrentUserKey, path, name);
        }
        public string getLocReg(string path, string name)
        {
            return getReg(LocalMachineKey, path, name);
        }

        /// <summary>
        /// A missing key or value gives 0, the same result as a stored zero; a string value is
        /// parsed, so "12" gives 12 and "True" throws FormatException.
        /// </summary>
        public int getDWordReg(string path, string name)
        {
            RegistryKey key = CurrentUserKey.OpenSubKey(path, false);
            if (key == null) { return 0; }

            object OB = key.GetValue(name);
            if (OB == null)
                return 0;
            else
                return System.Convert.ToInt32(OB);
        }

        /// <summary>
        /// The stored value must be binary; any other kind makes the cast throw
        /// InvalidCastException.
        /// </summary>
        public byte[] getBinReg(string path, string name)
        {
            RegistryKey key = CurrentUserKey.OpenSubKey(path, false);
            if (key == null) { return null; }

            object OB = key.GetValue(name);
            if (OB == null)
                return null;
            else
                return (byte[])OB;
        }

        /// <summary>
        /// Opens the subkey for writing and creates it, along with any missing parents, when it is
        /// absent, so the setters work on a path that does not exist yet.
        /// </summary>
        private RegistryKey getSubKey(string path)
        {
            RegistryKey key = CurrentUserKey.OpenSubKey(path, true);
            if (key == null)
                key = CurrentUserKey.CreateSubKey(path);
            return key;
        }
        /// <summary>
        /// The value is stored with the string registry kind, so booleans and numbers written here
        /// read back as text.
        /// </summary>
        public void setReg(string path, string name, string value)
        {
            getSubKey(path).SetValue(name, value);
        }

        public void setDWordReg(string path, string name, int value)
        {
            getSubKey(path).SetValue(name, value, RegistryValueKind.DWord);
        }

        public void setBinReg(string path, string name, byte[] value)
        {
            getSubKey(path).SetValue(name, value, RegistryValueKind.Binary);
        }

        public void delReg(string path, string name)
        {
            RegistryKey key = CurrentUserKey.OpenSubKey(path, true);
            if (key == null) { return; }
            // With throwOnMissingValue set to false, deleting an absent value does nothing.
            key.DeleteValue(name, false);
        }

        public string getNoemiReg(string nom)
        {
            return getReg(CheminRegistre, nom);
        }

        public void setNoemiReg(string nom, string value)
        {
            setReg(CheminRegistre, nom, value);
        }

        public string getSocieteReg(string nom)
        {
            return getReg(CheminRegistreSociete, nom);
        }
        public void setSocieteReg(string nom, string value)
        {
            setReg(CheminRegistreSociete, nom, value);
        }

        public void delSocieteReg(string nom)
        {
            delReg(CheminRegistreSociete, nom);
        }

        public int getSocieteDWordReg(string nom)
        {
            return getDWordReg(CheminRegistreSociete, nom);
        }

        public void setSocieteDWordReg(string nom, int value)
        {
            setDWordReg(CheminRegistreSociete, nom, value);
        }

        public string getParamReg(string nom)
        {
            return getReg(CheminRegistreParametres, nom);
        }

        public void setParamReg(string nom, string value)
        {
            setReg(CheminRegistreParametres, nom, value);
        }

        public string getGAEReg(string nom)
        {
            return getReg(CheminRegistreGAE, nom);
        }

        public void setGAEReg(string nom, string value)
        {
            setReg(CheminRegistreGAE, nom, value);
        }

        public void setACADDWordReg(string nom, int value)
        {
            setDWordReg(CheminRegistreACAD, nom, value);
        }
    }
}
