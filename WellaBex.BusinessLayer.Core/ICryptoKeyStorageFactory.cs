/*
 * Enumerates every stored crypto key and reseeds one by its id.
 */
using System;
using System.Collections.Generic;

namespace WellaBex.BusinessLayer
{
    public interface ICryptoKeyStorageFactory
    {
        IEnumerable<CryptoKeyInfo> GetAllKeys();
        void ReseedKey(Guid id);
    }
}
