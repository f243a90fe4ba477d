/*
 * Gathers this machine's description once, in the constructor: domain, host name, first IPv4
 * address, OS version, board and C: volume serials through WMI, and installed UI language. getCPC
 * packs these values into the service's CPC object for registration calls. getUID hashes the two
 * serials into the identifier that activation codes are checked against. The setters allow values
 * to change after construction, but getUID keeps the first identifier it computed.
 */
using Noemi.ServiceReferenceNoemi;
using Noemi.Utilitaires;
using System;
using System.Net;
using System.Security.Cryptography;
using System.Globalization;

namespace Noemi.Activation
{
    /// <summary>
    /// Stock et gère les infos de l'ordinateur
    /// </summary>
    public class PC
    {
        /// <summary>
        /// Cached result of getUID, filled on the first call.
        /// </summary>
        private string _UID;
        private string _DomainName;
        private string _HostName;
        private string _IP;
        private string _OS;
        private string _MotherboardSerial;
        private string _HDDSerial;
        private string _Langue;

        public string DomainName
        {
            get { return _DomainName; }
            set { _DomainName = value; }
        }

        public string HostName
        {
            get
            {
                return _HostName;
            }
            set
            {
                _HostName = value;
            }
        }

        public string IP
        {
            get
            {
                return _IP;
            }
            set
            {
                _IP = value;
            }
        }

        public string OS
        {
            get
            {
                return _OS;
            }
            set
            {
                _OS = value;
            }
        }

        public string MotherboardSerial
        {
            get
            {
                return _MotherboardSerial;
            }
            set
            {
                _MotherboardSerial = value;
            }
        }

        public string HDDSerial
        {
            get
            {
                return _HDDSerial;
            }
            set
            {
                _HDDSerial = value;
            }
        }

        public string Langue
        {
            get
            {
                return _Langue;
            }
            set
            {
                _Langue = value;
            }
        }

        public PC()
        {
            majDomainName();
            majHostNameIP();
            majOS();
            // WMI is not implemented under Mono: there both serials stay empty.
            try { majMotherboardSerial(); majHDD(); } catch (NotImplementedException) { }
            // Both WMI calls share one try, so a NotImplementedException from the board query also
            // skips the disk query; the language is read either way.
            majLangue();
        }

        private void majDomainName()
        {
            DomainName = System.Environment.UserDomainName;
        }

        private void majHostNameIP()
        {
            String hostName = Dns.GetHostName();
            IPHostEntry ipEntry = Dns.GetHostEntry(hostName);//get all ip address

            String strIP = "";
            for (int i = 0; i < ipEntry.AddressList.Length; i++) //loop through ip address list
            {
                // Keeps the first IPv4 entry; IPv6 entries are skipped, and IP stays empty when
                // there is no IPv4 address.
                if (ipEntry.AddressList[i].AddressFamily.ToString() == "InterNetwork")
                {
                    strIP = ipEntry.AddressList[i].ToString();
                    break;
                }
            }
            IP = strIP;
            HostName = hostName;
        }

        private void majOS()
        {
            OS = Environment.OSVersion.ToString();
        }

        private void majMotherboardSerial()
        {
            System.Management.ManagementObjectSearcher searcher = new System.Management.ManagementObjectSearcher("root\\CIMV2", "SELECT * FROM Win32_BaseBoard");
            System.Management.ManagementObjectCollection test = searcher.Get();
            // Each board returned overwrites the property, so the last one wins. A missing value
            // makes ToString throw, and that board is skipped without changing the property.
            foreach (System.Management.ManagementObject queryObj in test)
            {
                try
                {
                    MotherboardSerial = queryObj.GetPropertyValue("SerialNumber").ToString();
                }
                catch { }
            }
        }

        private void majHDD()
        {
            // Only the C: volume is queried, so the serial follows that volume and not the
            // physical disk.
            System.Management.ManagementObjectSearcher searcher = new System.Management.ManagementObjectSearcher("root\\CIMV2", "SELECT * FROM Win32_LogicalDisk WHERE DeviceID='C:'");
            System.Management.ManagementObjectCollection test = searcher.Get();

            foreach (System.Management.ManagementObject queryObj in test)
            {
                try
                {
                    HDDSerial = queryObj.GetPropertyValue("VolumeSerialNumber").ToString();
                }
                catch { }
            }
        }

        private void majLangue()
        {
            Langue = CultureInfo.InstalledUICulture.Name;
        }

        /// <summary>
        /// Retourne l'UID de la machine à partir des infos PC
        /// </summary>
        public string getUID()
        {

            // Because of the cache, later changes made through the serial setters do not change
            // this instance's UID.
            if (string.IsNullOrEmpty(_UID))
            {
                // Concatenating two null serials gives an empty string, so every machine where
                // both are missing, as under Mono, hashes the same input.
                _UID = ConvertMD5(_MotherboardSerial + _HDDSerial);
            }
            return _UID;
        }

        private string ConvertMD5(string value)
        {
            MD5 md5 = System.Security.Cryptography.MD5.Create();
            // Encoding.Default depends on the runtime and, on .NET Framework, on the system code
            // page, so non-ASCII serials can hash differently between setups.
            byte[] valueBytes = System.Text.Encoding.Default.GetBytes(value);
            byte[] valueHash = md5.ComputeHash(valueBytes);
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            for (int i = 0; i < valueHash.Length; i++)
            {
                // Each byte becomes two lowercase hex digits, so the 16 MD5 bytes give a
                // 32-character string.
                sb.Append(valueHash[i].ToString("x2"));
            }
            return sb.ToString();
        }

        /// <summary>
        /// Retourne l'objet CPC du pc
        /// </summary>
        public CPC getCPC()
        {
            // Builds a new CPC on each call from the current property values; the UID is not part
            // of it.
            return new CPC()
            {
                CHostName = this.HostName,
                CDomainName = this.DomainName,
                CIP = this.IP,
                COS = this.OS,
                CMotherboardSerial = this.MotherboardSerial,
                CHDDSerial = this.HDDSerial,
                CLangue = this.Langue
            };
        }
    }
}
