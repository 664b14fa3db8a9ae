/*
 * Holds a set of crypto keys and decrypts marked strings by trying those keys in order. TryDecrypt
 * builds a private enumerator over the current Keys array and can pin one known key id. It hands
 * the enumerator's GetKeysInPriority method to CryptoKeyInfo.TryDecryptValue, which pulls keys
 * lazily until one decrypts. The outcome always comes back as a key/text pair, never as an
 * exception. Unmarked text returns unchanged with a null key, and marked text that no key opens
 * returns unchanged with a placeholder key.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace WellaBex.BusinessLayer
{
    [Serializable]
    public class CryptoKeyCollection
    {
        public CryptoKeyInfo[] Keys
        {
            get;
            set;
        }

        public bool IsEmpty
        {
            get
            {
                // Null and zero-length arrays both count as empty; keys that are themselves empty
                // are not looked at here.
                return Keys == null || Keys.Length == 0;
            }
        }

        /// <summary>
        /// Orders candidate keys for decryption; TryDecrypt sets only Keys and KnownKeys, so
        /// Priority stays null on that path.
        /// </summary>
        private class CryptoKeyEnumerator
        {
            public CryptoKeyInfo[] Keys
            {
                get;
                set;
            }

            public Guid[] Priority
            {
                get;
                set;
            }

            public Guid[] KnownKeys
            {
                get;
                set;
            }

            public IEnumerable<CryptoKeyInfo> GetKeysInPriority()
            {
                if (Keys != null)
                {
                    // If any known id matches a key, only those keys are tried and the fallback
                    // below is skipped; a known id matching no key falls through to the fallback.
                    bool anyYielded = false;
                    if (KnownKeys != null)
                    {
                        foreach (var id in KnownKeys)
                        {
                            // Known ids are resolved with GetKey, which returns a key even when
                            // its bytes are empty, unlike GetKeys.
                            var key = GetKey(id);
                            if (key != null)
                            {
                                anyYielded = true;
                                yield return key;
                            }
                        }
                    }

                    if (!anyYielded)
                    {
                        var usedIds = new HashSet<Guid>();
                        if (Priority != null)
                        {
                            foreach (var id in Priority)
                            {
                                var key = GetKey(id);
                                if (key != null)
                                {
                                    yield return key;
                                    usedIds.Add(id);
                                }
                            }
                        }

                        // With Priority null, as in TryDecrypt, this yields every non-empty key in
                        // array order; for example, a known id matching nothing with Keys [A, C]
                        // yields A then C.
                        foreach (var key in GetKeys(null))
                        {
                            if (Priority == null || usedIds.Contains(key.Id))
                                yield return key;
                        }
                    }
                }
            }

            public CryptoKeyInfo GetKey(Guid id)
            {
                if (Keys != null)
                    return Keys.FirstOrDefault(k => k.Id == id);

                return null;
            }

            public IEnumerable<CryptoKeyInfo> GetKeys(Guid[] ids)
            {
                if (Keys != null)
                    foreach (var key in Keys)
                    {
                        // A key with an empty Id or no key bytes is skipped whether or not an id
                        // filter is given; a null id list means no filter.
                        if (key.IsEmpty)
                            continue;

                        if (ids == null|| ids.Contains(key.Id))
                            yield return key;
                    }
            }
        }

        /// <summary>
        /// The iterator reads Keys when enumeration starts, not when this method is called.
        /// </summary>
        public IEnumerable<CryptoKeyInfo> GetKeys()
        {
            return GetKeys(null);
        }

        private CryptoKeyEnumerator CreateEnumerator()
        {
            return new CryptoKeyEnumerator()
            {
                Keys = Keys
            };
        }

        /// <summary>
        /// On success, returns the key that decrypted the note and the plaintext; keyId, when
        /// given, limits the attempt to that key if the collection holds it.
        /// </summary>
        public KeyValuePair<CryptoKeyInfo, string> TryDecrypt(string note, Guid? keyId)
        {
            CryptoKeyEnumerator enumerator;

            // Any exception, such as invalid Base64 between the markers, is swallowed and handled
            // like unencrypted text below.
            try
            {
                enumerator = CreateEnumerator();
                if (keyId != null)
                    enumerator.KnownKeys = new[] { keyId.Value };

                var result = CryptoKeyInfo.TryDecryptValue<CryptoKeyInfo>(note, enumerator.GetKeysInPriority);

                if (result != null)
                {
                    // A null key means the note was marked and its hash matched but no key
                    // produced valid text, so the original note goes back with a placeholder
                    // carrying the requested id.
                    if (result.Value.Key == null)
                        return new KeyValuePair<CryptoKeyInfo, string>(CryptoKeyInfo.Unavailable(keyId), note);

                    return result.Value;
                }
            }
            catch
            {
            }

            // default 
            return new KeyValuePair<CryptoKeyInfo, string>(null, note);
        }

        public CryptoKeyInfo GetKey(Guid id)
        {
            // Returns the first key with that id, including empty ones, or null when none matches
            // or Keys is null.
            if (Keys != null)
                return Keys.FirstOrDefault(k => k.Id == id);

            return null;
        }

        public IEnumerable<CryptoKeyInfo> GetKeys(Guid[] ids)
        {
            if (Keys != null)
                foreach (var key in Keys)
                {
                    if (key.IsEmpty)
                        continue;

                    if (ids == null|| ids.Contains(key.Id))
                        yield return key;
                }
        }
    }
}
