/*
 * Wraps one Account to serve several provider interfaces: addresses, custom field values, coords,
 * notes and type lists. Members persist differently. The BillingAddress setter calls Save,
 * UpdateFields calls SaveObject, and ImportNote saves only the new note. ShipmentAddress,
 * SetExtraAddress and SetExtraCoord change just the in-memory account, so saving it is left to the
 * caller. Coord setters report through SetCoordResult whether the changed coord sits at index 1.
 */
using System.Linq;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;

namespace WellaBex.Windows.Desktop.ObjectFactories.ExtendedFields
{
	using System;

	class AccountExtendedFieldProvider :
		IAccountExtendedFieldProvider,
		ICustomFieldProvider,
		IExtraCoordsProvider,
		INoteProvider,
		ITypeListProvider
	{
		private readonly Account account;

		public AccountExtendedFieldProvider(Account value)
		{
			account = value;
		}

		public CAddressInfo BillingAddress
		{
			get
			{
				return account.BillingAddress.CommonData;
			}
			set
			{
				account.BillingAddress = new ContactAddress(value);
				account.Save();
			}
		}

		public CAddressInfo ShipmentAddress
		{
			get
			{
				return account.ShipmentAddress.CommonData;
			}
			set
			{
				account.ShipmentAddress = new ContactAddress(value);
			}
		}

		public IExtendedField[] GetFields()
		{ 
			// Each detail entry must implement IExtendedField, or the cast throws
			// InvalidCastException when ToArray runs.
			return account.DetailDatas.Cast<IExtendedField>().ToArray();
		}

		public void UpdateFields(IExtendedField[] fields)
		{
			// Fields are matched by FieldId and unmatched ones are skipped; the account is saved
			// even when fields is null.
			if (fields != null)
				foreach (IExtendedField field in fields)
				{
					AccountDetailData fl = account.DetailDatas.FirstOrDefault(f => f.FieldId == field.FieldInfo.FieldId);
					if (fl != null)
						fl.ImportValue(field.Value);
				}
			account.SaveObject();
		}


		public IExtendedField FindExtendedField(string name)
		{
			foreach (AccountDetailData fl in account.DetailDatas)
			{
				// Matching ignores case, and the first hit wins.
				if (string.Equals(fl.FieldName,name, StringComparison.OrdinalIgnoreCase))
					return fl;
			}
			return null;
		}

		public CAddressInfo GetExtraAddress(Guid coordId)
		{
			return account.Coords.GetCoordAddress(coordId).CommonData;
		}

		public CAddressInfo GetExtraAddress(Guid coordId, bool autoCreate)
		{
			return account.Coords.GetCoordAddress(coordId).CommonData;
		}

		public SetCoordResult SetExtraAddress(Guid coordId, CAddressInfo address)
		{
			Coord coord;
			
			coord = account.Coords.GetCoord(coordId, address.HasValue);
			if (coord != null)
			{
				coord.DefaultAddress = new ContactAddress(address);
				// A coord at index 1 is reported as primary and any other index as non-primary; a
				// null coord gives NotSet.
				if (coord.Idx == 1)
					return SetCoordResult.SetAsPrimary;
				return SetCoordResult.SetAsNonPrimary;
			}

			return SetCoordResult.NotSet;
		}

		public SetCoordResult SetExtraCoord(Guid coordId, string value, bool onlyIfEmpty)
		{
			Coord coord;

			coord = account.Coords.GetCoord(coordId, !String.IsNullOrWhiteSpace(value));
			// With onlyIfEmpty set, an existing non-empty value, such as "x", is kept and NotSet
			// is returned.
			if (coord != null && (!onlyIfEmpty || String.IsNullOrEmpty(coord.Coord)))
			{
				coord.Coord = value;
				if (coord.Idx == 1)
					return SetCoordResult.SetAsPrimary;
				return SetCoordResult.SetAsNonPrimary;
			}

			return SetCoordResult.NotSet;
		}

		public string GetExtraCoord(Guid coordId)
		{
			return account.Coords.GetCoordValue(coordId);
		}


		public bool HasExtraCooords
		{
			get
			{
				return GlobalCache.Instance.CoordsSupported;
			}
		}


		public bool ImportNote(string note, bool checkUniqueness)
		{
			AccountNote n;

			// Duplicates are detected by exact, case-sensitive text equality; a duplicate adds
			// nothing and returns false.
			if (checkUniqueness && account.Notes.Any(n1 => n1.Note == note))
				return false;


			n = account.Notes.AddNew();
			n.Note = note;
			n.NoteDate = DateTime.UtcNow;
			n.AccountId = account.AccountId;
			// A failure while saving is swallowed: the note remains in Notes and true is still
			// returned.
			try
			{
				n.SaveObject();
			}
			catch
			{
			}
			return true;
		}

		/// <summary>
		/// Uses the same ordinal mapping as the account characteristics: 1 for types, 2 for
		/// products, otherwise null.
		/// </summary>
		public ITypeList GetTypeList(int ordinal)
		{
			switch (ordinal)
			{
				case 1:
					return account.AccountTypes;
				case 2:
					return account.AccountProducts;
				default:
					return null;
			}
		}
	}
}
