/*
 * Serializable value holding a data access setting; when nothing is stored, reading it stores and
 * returns "All".
 */
using System;

namespace WellaBex.BusinessLayer
{
    [Serializable]
    public struct AccessProfileXmlData
    {
        private string _dataAccess;
        public string DataAccess
        {
            get
            {
                if (string.IsNullOrEmpty(_dataAccess))
                    _dataAccess = "All";

                return _dataAccess;
            }
            set { _dataAccess = value; }
        }
    }
}
