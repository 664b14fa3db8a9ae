/*
 * Reads and writes options in two ways: text values by integer key, and typed COptionValue records
 * by option Guid.
 */
using System;
using System.Collections.Generic;

namespace WellaBex.CommonData.DataFactory
{
    public interface IDbOptionsFactory
    {
        IEnumerable<KeyValuePair<int,string>> ReadAllValues();
        string GetValue(int key);
        void SetValue(int key, string value);

        COptionValue GetOption(Guid optionId);
        void SetOption(Guid optionId, COptionValue value);
    }
}
