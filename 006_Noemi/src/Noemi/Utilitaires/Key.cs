/*
 * Packs a key record of expiry date, three feature flags and a 16-bit id into six bytes, encrypts
 * them with the Crypto instance built in the constructor, and appends a one-byte XOR checksum.
 * getKey and setKey are the two directions. code builds the plain bytes and dcode reads them back
 * at the same offsets, so the two must change together. The static helpers handle the 3-byte date
 * form, the checksum, and parsing a dash-separated hex string.
 */
using System;
using System.Threading;

namespace Noemi.Utilitaires
{
    public class Key
    {
        private Crypto crypto;
        public DateTime date;
        private bool _isBR;
        private bool _isLogo;
        private bool _isVolume;
        public ushort id;

        // Référence pour la rétrocompatibilité
        public bool isBR
        {
            get { return _isBR; }
            set { _isBR = value; }
        }

        // Référence pour la rétrocompatibilité
        public bool isLogo
        {
            get { return _isLogo; }
            set { _isLogo = value; }
        }

        // Référence pour la rétrocompatibilité
        public bool isVolume
        {
            get { return _isVolume; }
            set { _isVolume = value; }
        }

        /// <summary>
        /// A key stays valid through its whole expiry day, because the comparison is with today at
        /// midnight. The default date left by a failed date decode is earlier than today, so such a
        /// key reads as invalid.
        /// </summary>
        public bool isValid
        {
            get
            {
                if (date >= DateTime.Today)
                    return true;
                else
                    return false;
            }
        }

        public Key()
        {
            crypto = new Crypto("<KEY_CRYPTO_KEY>", "<KEY_CRYPTO_IV>");
        }

        public byte[] getKey()
        {
            byte[] bData = code();
            byte[] eData = crypto.EncryptData(bData);

            byte[] key = new byte[eData.Length + 1];
            eData.CopyTo(key, 0);

            // The checksum is the XOR of all encrypted bytes, so the XOR over the whole key is 0:
            // for encrypted bytes 0x12, 0x34 the checksum is 0x26, and 0x12^0x34^0x26 = 0.
            key[key.Length - 1] = checksum(eData);

            return key;
        }

        public Boolean setKey(byte[] key)
        {

            Boolean rslt = false;

            try
            {
                // A zero XOR marks an intact key; any single altered byte makes it non-zero, and
                // the key is refused without decrypting.
                if (checksum(key) == 0)
                {
                    byte[] eData = new byte[key.Length - 1];

                    Array.Copy(key, 0, eData, 0, eData.Length);

                    byte[] bData = crypto.DecryptData(eData);

                    // False comes only from a bad checksum or from an exception while copying or
                    // decrypting; dcode itself returns true.
                    rslt = dcode(bData);
                }
            }
            catch
            {

                rslt = false;
            }

            return rslt;
        }

        private byte[] code()
        {
            /*
                Octet      7   6   5   4 3 2 | 1 | 0
                    0      Date de validité (3 param)
                    1      | BR |LOGO|VOL |     Paramétrage Logiciel (1 param)
                    2-3    Identifiant société (2 params)
             */

            byte[] bDate = codeNoemiDate(date);

            // Flag bits: BR is bit 0, logo is bit 1 and volume is bit 2. With logo and volume set,
            // the byte is 0b110 = 6.
            byte bools = (byte)( (_isBR ? 1 : 0) 
                                | (_isLogo ? 1 << 1 : 0) 
                                | (_isVolume ? 1 << 2 : 0));

            byte[] bId = BitConverter.GetBytes(id);

            // 3 date bytes + 1 flag byte + 2 id bytes = 6 bytes, which matches the offsets dcode
            // reads.
            byte[] bCode = new byte[bDate.Length + 1 + bId.Length];

            bDate.CopyTo(bCode, 0);
            bCode[bDate.Length] = bools;
            bId.CopyTo(bCode, bDate.Length + 1);

            return bCode;
        }

        private Boolean dcode(byte[] code)
        {

            try
            {
                byte[] bDate = new byte[3];

                Array.Copy(code, bDate, 3);

                date = dcodeNoemiDate(bDate);

                _isBR = (code[3] & 1) > 0;
                _isLogo = (code[3] & 1 << 1) > 0;
                _isVolume = (code[3] & 1 << 2) > 0;

                // The id is read from bytes 4 and 5 in the same byte order that BitConverter used
                // to write it.
                id = BitConverter.ToUInt16(code, 4);

            }
            catch
            {
            }

            return true;
        }

        public static byte[] codeNoemiDate(DateTime date)
        {
            byte[] bDate;

            try
            {
                // As a number, MMddyyyy is at most 12319999, which is below 2^24 = 16777215. On a
                // little-endian machine the low three bytes of the Int32 therefore hold all of it.
                byte[] numDate = BitConverter.GetBytes(Convert.ToInt32(date.ToString("MMddyyyy")));

                bDate = new byte[3];

                for (int i = 0; i < bDate.Length; i++)
                {
                    bDate[i] = numDate[i];
                }
            }
            catch
            {
                bDate = null;
            }

            return bDate;
        }

        public static DateTime dcodeNoemiDate(byte[] date)
        {
            DateTime dtDate;

            try
            {
                // Rebuilds the integer from the three bytes, low byte first, which reverses
                // codeNoemiDate.
                int numDate = (date[2] << 16) | (date[1] << 8) | date[0];
                string strDate = numDate.ToString();

                // Months before October lose their leading zero as an integer and give 7 digits;
                // the zero is put back so that ParseExact sees 8 digits.
                if (strDate.Length == 7)
                    strDate = "0" + numDate.ToString();

                dtDate = DateTime.ParseExact(strDate, "MMddyyyy", Thread.CurrentThread.CurrentCulture);
            }
            catch
            {
                dtDate = new DateTime();
            }

            return dtDate;
        }

        public static byte checksum(byte[] data)
        {

            byte cs = 0;

            for (int i = 0; i < data.Length; i++)
            {

                cs ^= data[i];
            }

            return cs;
        }

        public static byte[] hexStringToBytes(string hexStr)
        {
            // Accepts the dash-separated form that BitConverter.ToString produces, so "12-34-26"
            // gives {0x12, 0x34, 0x26}; empty pieces from doubled dashes are dropped.
            string[] arrHexChar = hexStr.Split(new string[] { "-" }, StringSplitOptions.RemoveEmptyEntries);
            byte[] bHexChar = new byte[arrHexChar.Length];
            for (int i = 0; i < arrHexChar.Length; i++)
            {
                bHexChar[i] = Convert.ToByte(arrHexChar[i], 0x10);
            }

            return bHexChar;
        }

    }
}
