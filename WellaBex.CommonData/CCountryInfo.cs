using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// A country by its code and its name.
    /// </summary>
    [Serializable]
    public struct CCountryInfo
    {
        public string Code { get; set; }

        public string Name { get; set; }
    }
}
