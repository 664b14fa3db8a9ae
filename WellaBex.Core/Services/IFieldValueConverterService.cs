/*
 * Converts field values: checks and parses dates, and serializes generic values to and from XML.
 */
using System;

namespace WellaBex.Services
{
    public interface IFieldValueConverterService
    {
        bool IsValidDate(DateTime value);

        DateTime? GetValueDate(string value);

        T FromXml<T>(string xmlData);
        string ToXml<T>(T value);
    }
}
