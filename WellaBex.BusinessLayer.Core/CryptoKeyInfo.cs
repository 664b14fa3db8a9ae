/*
 * Represents one symmetric key identified by a Guid, and implements the marked string format it
 * encrypts to and decrypts from. Encrypt produces "ENCRYPTED:", then Base64 of a 16-byte IV, the
 * Rijndael ciphertext and a 32-byte SHA-256 hash of that ciphertext, then ":ENCRYPTED".
 * TryDecryptValue checks the markers, lengths and hash first and only then tries the keys a caller
 * supplies, so IsValueEncrypted can recognise the format without any key. Keys load from files
 * named by their id, and a shared placeholder stands in for keys that cannot be found.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;

namespace WellaBex.BusinessLayer
{
    [Serializable]
    public sealed class CryptoKeyInfo : IFormattable, IHasId, IHasBinaryKey
    {
        private const string MarkPrefix = "ENCRYPTED:";
        private const string MarkSuffix = ":ENCRYPTED";

        public Guid Id { get; set; }
        public bool IsUnavailable { get; private set; }

        /// <summary>
        /// Returns the shared placeholder itself when id is null; otherwise it returns a shallow
        /// copy with that id, so the shared instance keeps Guid.Empty.
        /// </summary>
        public static CryptoKeyInfo Unavailable(Guid? id)
        {
            var copy = UnavailableKey;
            if (id.HasValue)
            { 
                copy= (CryptoKeyInfo)copy.MemberwiseClone();
                copy.Id = id.Value;
            }

            return copy;
        }

        private static CryptoKeyInfo _unavailableKey;

        public static CryptoKeyInfo UnavailableKey
        {
            get
            {
                if (_unavailableKey == null)
                {
                    _unavailableKey = new CryptoKeyInfo();
                    _unavailableKey.Id = Guid.Empty;
                    _unavailableKey.Name = "(unavailable)";
                    _unavailableKey.IsUnavailable = true;
                }

                return _unavailableKey;
            }
        }

        public bool Enabled
        {
            // The empty-id placeholder counts as enabled; any other key is enabled only once a
            // name has been set.
            get { return Id == Guid.Empty || !string.IsNullOrEmpty(_name); }
        }

        private string _name;

        public string Name
        {
            get
            {
                // An unnamed key displays its id in braces format.
                if (string.IsNullOrEmpty(_name))
                    return Id.ToString("B");

                return _name;
            }
            set { _name = value; }
        }

        /// <param name="value">value to check for encryption.</param>
        /// <returns>true to indicate that there is a reasonable chance that the value may be encrypted.</returns>
        public static bool IsValueEncrypted(string value)
        {
            try
            {
                // With no key source, only the markers, lengths and hash are checked, so a
                // non-null result means the hash matched; a malformed Base64 payload throws and
                // yields false.
                return TryDecryptValue<IHasBinaryKey>(value, null) != null;
            }
            catch
            {
                return false;
            }
        }

        public static void AssignKey(SymmetricAlgorithm alg, byte[] key)
        {
            // RijndaelManaged defaults to a 256-bit key, or 32 bytes; a 20-byte key is padded with
            // 12 zero bytes and a 40-byte key is cut to its first 32.
            int keySize = Convert.ToInt32(alg.KeySize/8);
            if (key.Length != keySize)
            {
                var expandedKey = (byte[])Array.CreateInstance(typeof(byte), keySize);
                Array.Copy(key, expandedKey, Math.Min(key.Length, expandedKey.Length));
                alg.Key = expandedKey;
            }
            else
                alg.Key = key;
        }

        public static KeyValuePair<T, string>? TryDecryptValue<T>(string value, Func<IEnumerable<T>> keyFunc) where T : IHasBinaryKey
        {
            // The 33 bound requires the text between the markers to be longer than 33 characters
            // before Base64 decoding is tried.
            if (string.IsNullOrEmpty(value) || value.Length <= MarkPrefix.Length + MarkSuffix.Length + 33 || !value.StartsWith(MarkPrefix) || !value.EndsWith(MarkSuffix))
                return null;

            var data = Convert.FromBase64String(value.Substring(MarkPrefix.Length, value.Length - MarkPrefix.Length - MarkSuffix.Length));
            // The layout is 16 IV bytes, then the ciphertext, then 32 hash bytes, so at least 49
            // bytes are needed; one cipher block gives 16 + 16 + 32 = 64 bytes.
            if (data.Length <= 48)
                return null;

            int cipherLength = data.Length - 48;
            using (var sha = SHA256.Create())
            {
                // The hash covers only the ciphertext, not the IV, matching what Encrypt writes.
                var hash = sha.ComputeHash(data, 16, cipherLength);
                int hashOffset = data.Length - 32;
                for (int i = 0; i < 32; i++)
                {
                    if (hash[i] != data[hashOffset + i])
                        return null;
                }
            }

            if (keyFunc != null)
            {
                using (var rij = new RijndaelManaged())
                {
                    var iv = new byte[16];
                    Array.Copy(data, 0, iv, 0, iv.Length);
                    rij.IV = iv;

                    // Keys are pulled lazily, so the first key that decrypts ends the enumeration.
                    foreach (var key in keyFunc())
                    {
                        AssignKey(rij, key.BinaryKey);
                        try
                        {
                            using (var decryptor = rij.CreateDecryptor())
                            using (var input = new MemoryStream())
                            {
                                input.Write(data, 16, cipherLength);
                                input.Position = 0;
                                using (var cs = new CryptoStream(input, decryptor, CryptoStreamMode.Read))
                                {
                                    var bytes = new byte[input.Length];
                                    // A wrong key usually fails padding removal with
                                    // CryptographicException. If it gets past that, the strict
                                    // UTF-8 decoder throws DecoderFallbackException, an
                                    // ArgumentException, and the next key is tried.
                                    int read = cs.Read(bytes, 0, bytes.Length);
                                    var output = new System.Text.UTF8Encoding(false, true).GetString(bytes, 0, read);
                                    return new KeyValuePair<T, string>(key, output);
                                }
                            }
                        }
                        catch (CryptographicException)
                        {
                        }
                        catch (ArgumentException)
                        {
                        }
                    }
                }
            }

            // Reached when keyFunc is null or every key failed; callers read a null key as a
            // well-formed value that could not be decrypted.
            return new KeyValuePair<T, string>(default(T), null);
        }

        private static Guid? ParseGuid(string value)
        {
            Guid id;
            // The length bound rejects short names before parsing, so only 32-digit or longer Guid
            // forms are accepted.
            if (value !=null && value.Length > 30 && Guid.TryParse(value, out id))
                return id;

            return null;
        }

        public string Encrypt(string value)
        {
            byte[] encrypted;
            byte[] iv;
            using (var ms = new MemoryStream())
            {
                using (var rij = new RijndaelManaged())
                {
                    AssignKey(rij, Key);
                    // Because each call gets a fresh IV, encrypting the same text twice gives
                    // different output.
                    rij.GenerateIV();
                    iv = rij.IV;
                    using (var encryptor = rij.CreateEncryptor())
                    using (var cs = new CryptoStream(ms, encryptor, CryptoStreamMode.Write))
                    {
                        var bytes = System.Text.Encoding.UTF8.GetBytes(value);
                        cs.Write(bytes, 0, bytes.Length);
                        cs.FlushFinalBlock();
                    }
                }

                encrypted = ms.ToArray();
            }

            using (var output = new MemoryStream())
            {
                output.Write(iv, 0, iv.Length);
                output.Write(encrypted, 0, encrypted.Length);
                using (var sha = SHA256.Create())
                {
                    var hash = sha.ComputeHash(encrypted);
                    output.Write(hash, 0, hash.Length);
                }

                return MarkPrefix + Convert.ToBase64String(output.ToArray()) + MarkSuffix;
            }
        }

        public byte[] Key
        {
            get;
            set;
        }

        public bool IsEmpty
        {
            get
            {
                // CryptoKeyCollection.GetKeys skips empty keys.
                return Id == Guid.Empty || Key == null || Key.Length == 0;
            }
        }

        public override string ToString()
        {
            return Name;
        }

        public static CryptoKeyInfo LoadFrom(string filePath)
        {
            // The file name without extension must parse as the key's Guid, and the file contents
            // become the raw key bytes; any other name returns null.
            var id = ParseGuid(Path.GetFileNameWithoutExtension(filePath));
            if (id != null)
                return new CryptoKeyInfo()
                {
                    Id= id.Value,
                    Key= FileServices.ReadAllBytes(filePath)
                };

            return null;
        }


        private string ToStringFmt(string format, IFormatProvider formatProvider)
        {
            return Name;
        }

        #region IFormattable Members

        string IFormattable.ToString(string format, IFormatProvider formatProvider)
        {
            return ToStringFmt(format, formatProvider);
        }

        #endregion

        private Guid idPrivate
        {
            get { return Id; }
        }

        Guid IHasId.Id
        {
            get { return idPrivate; }
        }

        /// <summary>
        /// Exposes Key under IHasBinaryKey, the interface TryDecryptValue uses to get each
        /// candidate key's bytes.
        /// </summary>
        public byte[] BinaryKey
        {
            get { return Key; }
        }
    }
}
