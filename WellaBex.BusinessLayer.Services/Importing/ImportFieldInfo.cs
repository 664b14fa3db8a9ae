/*
 * Holds a field name paired with a maximum length as a mutable, serializable value type that can
 * be set through either constructor or the properties.
 */
using System;

namespace WellaBex.BusinessLayer.Services.Importing
{
    [Serializable]
    public struct ImportFieldInfo
    {
        private int _maxLength;
        private string _fieldName;

        public int MaxLength
        {
            get { return _maxLength;}
            set { _maxLength = value; }
        }

        public string FieldName
        {
            get { return _fieldName; }
            set { _fieldName = value; }
        }

        /// <summary>
        /// Leaves MaxLength at 0 by passing it to the two-argument constructor.
        /// </summary>
        public ImportFieldInfo(string name)
            : this (name, 0)
        {
        }

        public ImportFieldInfo(string name, int maxLength)
        {
            _maxLength = maxLength;
            _fieldName = name;
        }
    }
}
