/*
 * Holds report settings: an optional field list, a sample flag and an optional date range. Being a
 * struct, it is copied on assignment, though copies share the same fields array.
 */
using System;

namespace WellaBex.Reporting
{
	public struct ReportingParameters : IReportingParameters
	{
		string[] fields;

		#region IReportingParameters Members

		public string[] Fields
		{
			get { return fields; }
			set { fields = value; }
		}

		/// <summary>
		/// Returns null when no field list was set, telling "unspecified" apart from "not listed";
		/// otherwise matches ignoring case, so {"Name"} with "name" gives true.
		/// </summary>
		public Nullable<bool> HasField(string fieldName)
		{
			if (Fields == null)
				return null;
			foreach (string f in Fields)
			{
				if (String.Equals(f, fieldName, StringComparison.OrdinalIgnoreCase))
					return true;
			}
			return false;
		}

		bool sample;
		public bool Sample
		{
			get { return sample; }
			set { sample = value; }
		}
		/// <summary>
		/// Gets or sets the date_min.
		/// </summary>
		/// <value>The date_min.</value>
		Nullable<DateTime> dateMin;
		public Nullable<DateTime> DateMin
		{
			get { return dateMin; }
			set { dateMin = value; }
		}
		/// <summary>
		/// Gets or sets the date_max.
		/// </summary>
		/// <value>The date_max.</value>
		Nullable<DateTime> dateMax;
		public Nullable<DateTime> DateMax
		{
			get { return dateMax; }
			set { dateMax = value; }
		}

		/// <summary>
		/// Chaining to this() zeroes the struct first, leaving Fields null and Sample false.
		/// </summary>
		public ReportingParameters(DateTime dateMin, DateTime dateMax)
		: this()
		{
			this.dateMin = dateMin;
			this.dateMax = dateMax;

		}


		#endregion
	}
}
