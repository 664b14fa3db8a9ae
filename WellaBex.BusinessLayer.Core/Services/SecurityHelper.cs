/*
 * Encrypts strings with Rijndael and Base64-encodes the result, and reverses that. The encryptor
 * and decryptor are created on first use from key and IV bytes built by Gen. They are then cached
 * in static fields, so every later call shares the same transform objects.
 */
using System;
using System.IO;
using System.Text;
using System.Security.Cryptography;
using System.Collections.Generic;

namespace WellaBex.BusinessLayer.Services
{
    public static class SecurityHelper
    {
        static object _syncRoot = new object();
        /// <summary>
        /// Returns p bytes: a and b, then each byte is the sum of the two before it, reduced by 255
        /// until it fits a byte. For example, 200 and 100 give 300, stored as 45. Called with 32
        /// for the key and 16 for the IV, which matches Rijndael's default 128-bit block.
        /// </summary>
        private static byte[] Gen(byte a, byte b, int p)
        {
            List<byte> retVal = new List<byte>();
            retVal.Add(a);
            retVal.Add(b);
            int k = 0;
            for (k = 2; k <= p - 1; k++)
            {
                int n = Convert.ToInt32(retVal[k - 1]) + Convert.ToInt32(retVal[k - 2]);
                for (; n > 255; n -= 255)
                {
                }
                retVal.Add(Convert.ToByte(n));
            }
            return retVal.ToArray();
        }

        private static ICryptoTransform _encryptor = null;

        public static ICryptoTransform Encryptor
        {
            get
            {
                if (_encryptor == null)
                {
                    _encryptor = new RijndaelManaged()
                        .CreateEncryptor(Gen(1, 2, 32), Gen(2, 3, 16));
                }
                return _encryptor;
            }
        }

        private static ICryptoTransform _decryptor = null;

        public static ICryptoTransform Decryptor
        {
            get
            {
                if (_decryptor == null)
                {
                    _decryptor = new RijndaelManaged()
                        .CreateDecryptor(Gen(1, 2, 32), Gen(2, 3, 16));
                }
                return _decryptor;
            }
        }

        public static String Encode(String data)
        {
            // Null and empty both yield an empty string, not a Base64 value.
            if (string.IsNullOrEmpty(data))
            {
                return "";
            }
            UTF8Encoding UTF8 = new UTF8Encoding();
            byte[] bytes = null;
            using (MemoryStream stream = new MemoryStream())
            {
                using (CryptoStream cs = new CryptoStream(stream, Encryptor, CryptoStreamMode.Write))
                {
                    try
                    {
                        bytes = UTF8.GetBytes(data);
                    }
                    catch (Exception ex)
                    {
                        throw new ArgumentException(data, "data", ex);
                    }
                    cs.Write(bytes, 0, bytes.Length);
                    // Writes the final padded block; without it the last block would be missing
                    // from stream.
                    cs.FlushFinalBlock();
                    return Convert.ToBase64String(stream.ToArray());
                }
            }
        }

        public static String Decode(String strData)
        {
            if (String.IsNullOrEmpty(strData) | strData == null)
            {
                return "";
            }
            byte[] bytes = null;
            try
            {
                // Input that is not Base64 is returned as is, so text never passed through Encode
                // comes back unchanged.
                bytes = Convert.FromBase64String(strData);
            }
            catch
            {
                return strData;
            }
            UTF8Encoding UTF8 = new UTF8Encoding();
            using (MemoryStream stream = new MemoryStream(bytes))
            {
                using (CryptoStream cs = new CryptoStream(stream, Decryptor, CryptoStreamMode.Read))
                {
                    // With block padding the plaintext is never longer than the ciphertext, so
                    // this buffer fits it; only the count of bytes actually read is decoded.
                    byte[] results = new byte[bytes.Length + 1];
                    int count = cs.Read(results, 0, results.Length);
                    return UTF8.GetString(results, 0, count);
                }
            }

        }
    }
}
