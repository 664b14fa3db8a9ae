/*
 * An enumerable set of characteristics that can add one by name, remove one, and save.
 */
using System.Collections.Generic;

namespace WellaBex.BusinessLayer
{
    public interface ICharacteristicCollection : IEnumerable<ICharacteristic>
    {
        ICharacteristic AddNew(string name);
        void Save();
        void Remove(ICharacteristic value);
    }
}
