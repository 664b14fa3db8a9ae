using System;
using System.Data.SqlTypes;
using System.Globalization;
using System.IO;
using System.Xml.Serialization;

namespace WellaBex.Services
{
	/// <summary>
	/// Dates are valid in the range the database stores; date text is read in the current culture
	/// first (values are written in it), then invariantly; XML is the XmlSerializer form of the type.
	/// </summary>
	[DefaultService(typeof(IFieldValueConverterService), true)]
	public class DefaultFieldValueConverterService : IFieldValueConverterService
	{
		public bool IsValidDate(DateTime value)
		{
			return value >= SqlDateTime.MinValue.Value && value <= SqlDateTime.MaxValue.Value;
		}

		public DateTime? GetValueDate(string value)
		{
			DateTime result;
			if (DateTime.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, out result)
				|| DateTime.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.None, out result))
				return result;
			return null;
		}

		public T FromXml<T>(string xmlData)
		{
			if (string.IsNullOrEmpty(xmlData))
				return default(T);
			using (var reader = new StringReader(xmlData))
				return (T)new XmlSerializer(typeof(T)).Deserialize(reader);
		}

		public string ToXml<T>(T value)
		{
			using (var writer = new StringWriter(CultureInfo.InvariantCulture))
			{
				new XmlSerializer(typeof(T)).Serialize(writer, value);
				return writer.ToString();
			}
		}
	}
}
