/*
 * Single shared access point to the Windows registry, created lazily by Instance with
 * double-checked locking on a volatile field. Reads go to HKEY_CURRENT_USER, or to
 * HKEY_LOCAL_MACHINE through getLocReg, and return null or 0 when the key or value is missing.
 * Writes go to HKEY_CURRENT_USER only and create the key first if needed. Named helpers fix the
 * path: the NOEMI root, a company folder chosen from Constante.societe, and its _Parametres and
 * GAE subkeys.
 */
using System;
using Microsoft.Win32;

namespace Noemi.Utilitaires
{
    public class S_WinReg
    {

        static volatile S_WinReg instance;
        static object syncRoot = new Object();

        const string CheminRegistre = @"Software\NOEMI";
        /// <summary>
        /// Evaluated on every access, so a change to Constante.societe redirects later reads and
        /// writes; "EE" selects TELTARIX and any other value selects MILLS.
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
            get
            {
                return CheminRegistreSociete + @"\_Parametres";
            }
        }
        private static string CheminRegistreGAE
        {
            get
            {
                return CheminRegistreSociete + @"\GAE";
            }
        }
        private static string CheminRegistreACAD
        {
            get
            {
                    // Always the TELTARIX path, whatever the company.
                    return @"Software\NOEMI\TELTARIX\_Parametres";
            }
        }

        /// <summary>
        /// These root hives are kept for the singleton's lifetime; only HKEY_CURRENT_USER is ever
        /// written.
        /// </summary>
        RegistryKey CurrentUserKey;
        RegistryKey LocalMachineKey;

        S_WinReg()
        {
            CurrentUserKey = Registry.CurrentUser;
            LocalMachineKey = Registry.LocalMachine;
        }

        /// <summary>
        /// The volatile field and the second null check inside the lock make sure only one instance
        /// is built, even when several threads ask at once.
        /// </summary>
        public static S_WinReg Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        if (instance == null)
                        {
                            instance = new S_WinReg();
                        }
                    }
                }

                return instance;
            }
        }


        /// <summary>
        /// Opens the key read-only; a missing key or value gives null. Any other value is returned
        /// through ToString, so a DWORD comes back as its decimal text.
        /// </summary>
        private string getReg(RegistryKey rKey, string path, string name)
        {
            if (rKey.OpenSubKey(path, false) == null)
            {
                return null;
            }
            else
            {
                object valeurRegistre = rKey.OpenSubKey(path, false).GetValue(name);
                if (valeurRegistre == null)
                {
                    return null;
                }
                else
                {
                    return valeurRegistre.ToString();
                }
            }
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
        /// A missing key or value returns 0, which cannot be told apart from a stored 0. A string
        /// value is parsed by Convert.ToInt32 and throws FormatException if it is not numeric.
        /// </summary>
        public int getDWordReg(string path, string name)
        {
            RegistryKey r = CurrentUserKey.OpenSubKey(path, false);

            if (r == null)
            {
                return 0;
            }

            object o = r.GetValue(name);

            if (o == null)
            {
                return 0;
            }
            else
            {
                return Convert.ToInt32(o);
            }

        }

        /// <summary>
        /// A missing key or value returns null; a value of another type throws InvalidCastException
        /// on the cast.
        /// </summary>
        public byte[] getBinReg(string path, string name)
        {
            RegistryKey r = CurrentUserKey.OpenSubKey(path, false);

            if (r == null)
            {
                return null;
            }

            object o = r.GetValue(name);

            if (o == null)
            {
                return null;
            }
            else
            {
                return (byte[])o;
            }

        }

        /// <summary>
        /// Opens the key writable and creates it, with any missing parent keys, when absent; every
        /// setter goes through here.
        /// </summary>
        private RegistryKey getSubKey(string path)
        {
            RegistryKey r = CurrentUserKey.OpenSubKey(path, true);

            if (r == null)
            {
                r = CurrentUserKey.CreateSubKey(path);
            }

            return r;
        }

        /// <summary>
        /// A plain string is stored as a REG_SZ value, replacing any existing value of that name.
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

        /// <summary>
        /// A missing key is not created; the call simply returns.
        /// </summary>
        public void delReg(string path, string name)
        {
            RegistryKey r = CurrentUserKey.OpenSubKey(path, true);

            if (r == null)
            {
                return;
            }

            // A value that does not exist is left as it is.
            r.DeleteValue(name, false);
        }

        //Noemi
        public string getNoemiReg(string nom)
        {
            return getReg(CheminRegistre, nom);
        }

        public void setNoemiReg(string nom, string value)
        {
            setReg(CheminRegistre, nom, value);
        }


        //societe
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


        //parametres
        public string getParamReg(string nom)
        {
            return getReg(CheminRegistreParametres, nom);
        }

        public void setParamReg(string nom, string value)
        {
            setReg(CheminRegistreParametres, nom, value);
        }


        /// <summary>
        /// Same pattern as the parameter helpers, under the company's GAE subkey.
        /// </summary>
        public string getGAEReg(string nom)
        {
            return getReg(CheminRegistreGAE, nom);
        }

        public void setGAEReg(string nom, string value)
        {
            setReg(CheminRegistreGAE, nom, value);
        }

        //ACAD
        public void setACADDWordReg(string nom, int value)
        {
            setDWordReg(CheminRegistreACAD, nom, value);
        }


    }

}
