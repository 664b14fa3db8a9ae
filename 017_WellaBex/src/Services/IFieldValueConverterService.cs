using System;

namespace WellaBex.Services
{
    /// <summary>
    /// Converts field values between strings, XML and typed values; nullable results mean the input
    /// could not be read.
    /// </summary>
    public interface IFieldValueConverterService
    {
        bool IsValidDate(DateTime value);

        DateTime? GetValueDate(string value);
        bool? GetValueBool(string value);
        /// <summary>
        /// Inverse of GetValueBool, so a null value must round trip through both.
        /// </summary>
        string FromValueBool(bool? value);

        T FromXml<T>(string xmlData);
        string ToXml<T>(T value);
        bool IsDate(object value);
        DateTime? ToDate(object value);
        bool IsNumeric(object value);
        decimal? ToNumeric(object value);
    }
}
