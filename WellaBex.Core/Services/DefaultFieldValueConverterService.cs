using System;
using System.Data.SqlTypes;
using System.Globalization;

namespace WellaBex.Services
{
	/// <summary>
	/// Dates are valid in the range the database stores; date text is read in the current culture
	/// first (values are written in it), then invariantly; XML as WrapExtensions reads and writes it.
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
			return xmlData.DeserializeDataFromXml<T>();
		}

		public string ToXml<T>(T value)
		{
			return value.ToXml();
		}
	}
}
