/*
 * Presents user-defined fields and stored options as simple key/value settings. Reads come from
 * GlobalCache or UserFieldsHelper, and writes go through UserFieldsHelper or a new TOption record.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.DAL;
using WellaBex.DataLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
	[DefaultService(typeof(IDbOptionsFactory))]
	public class DbOptionsFactory : IDbOptionsFactory
	{
		public IEnumerable<KeyValuePair<int, string>> ReadAllValues()
		{
			return (from u in GlobalCache.Instance.GetUserDefinedFieldList(false) select new KeyValuePair<int, string>(u.UserDefinedFieldId,u.Name));
		}

		public string GetValue(int key)
		{
			// The integer key is cast to UserDefinedFieldId without a range check.
			return UserFieldsHelper.GetUserDefinedValue((UserDefinedFieldId)key);
		}

		public void SetValue(int key, string value)
		{
			UserFieldsHelper.SetUserDefinedValue((UserDefinedFieldId)key, value);
		}

		public COptionValue GetOption(Guid optionId)
		{
			return GlobalCache.Instance.GetOption(optionId);
		}

		public void SetOption(Guid optionId, COptionValue value)
		{
			// An Unknown value type is filled from the stored option, which changes the caller's
			// COptionValue; if no option exists, it stays Unknown.
			if (value.ValueType == DatabaseFieldTypes.Unknown)
			{
				TOption t = TOption.GetOption(optionId);
				if (t != null)
					value.ValueType = t.ValueType;
			}

			TOption nt = new TOption { ID = optionId, CommonData = value };
			// The options cache is reset so later GetOption reads are not served from the cached
			// values.
			GlobalCache.Instance.ResetOptions();
			nt.Update();
		}
	}
}
