/*
 * Holds an XML-serializable report layout in which each GroupLevel carries field keys, template
 * region names, sort, merge mode, summaries and object-fill sources, and nests further levels
 * through ChildGroupLevel entries that may carry KeyLinks. GroupLevel, ChildGroupLevel and KeyLink
 * each report the field names they know and their child sources, so a caller can walk the layout
 * as a tree.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Data.SqlClient;
using System.Collections;

namespace WellaBex.Excel.Reporting
{
	#region GroupLevel

	[XmlRoot]
	public class GroupLevel : IFieldSource
	{
		/// <summary>
		/// Yields this level, then each nested entry whose Child is set, followed by that Child; it
		/// does not recurse into the child's own NestedLevels. Entries are boxed structs, so the
		/// set compares them field by field and skips an exact repeat.
		/// </summary>
		internal IEnumerable<IFieldSource> EnumerateAllLevels()
		{
			HashSet<IFieldSource> returned = new HashSet<IFieldSource>();
			yield return this;
			returned.Add(this);
			if (NestedLevels != null)
				foreach (ChildGroupLevel cgl in NestedLevels)
					if (cgl.Child != null && returned.Add(cgl))
					{
						yield return cgl;
						yield return cgl.Child;
					}
		}

		/// <summary>
		/// Field keys come first, then advanced fields; a name present in both is yielded twice.
		/// </summary>
		public IEnumerable<string> KnownFieldNames
		{
			get
			{
				if (FieldKeys != null)
					foreach (string fk in FieldKeys)
						yield return fk;

				if (AdvancedFields != null)
					foreach (string af in AdvancedFields)
						yield return af;
			}
		}

		public IEnumerable<IFieldSource> Children
		{
			get
			{
				if (NestedLevels != null)
					foreach (IFieldSource child in NestedLevels)
						yield return child;
			}
		}

		/// <summary>
		/// A new serializer is built on every access, so callers should keep the instance if they
		/// reuse it.
		/// </summary>
		public static XmlSerializer XmlSerializer { get { return new System.Xml.Serialization.XmlSerializer(typeof(GroupLevel)); } }

		[XmlAttribute("copyCellFormat")]
		public string CopyCellFormat { get; set; }
		[XmlAttribute("preferredFormat")]
		public string PreferredFormat { get; set; }
		[XmlAttribute]
		public bool NoRewriteFormulas { get; set; }
		public string[] FieldKeys { get; set; }
		public string[] AdvancedFields { get; set; }
		public string Sort { get; set; }
		public string HeaderRegion { get; set; }
		public string ItemRepeatRegion { get; set; }
		public string FooterRegion { get; set; }
		public ChildGroupLevel[] NestedLevels { get; set; }
		public SummaryRegion[] Summaries { get; set; }
		[XmlAttribute]
		public MergeMode MergeMode { get; set; }
		public ObjectSource [] FillByObject { get; set; }
	}

	public struct SummaryRegion
	{
		[XmlAttribute]
		public Int32 LimitRows { get; set; }
		public string Region { get; set; }
	}

	public struct ChildGroupLevel : IFieldSource
	{
		private bool? wholeRow;
		/// <summary>
		/// Reads true until assigned, because the nullable backing field stays null until the
		/// setter runs.
		/// </summary>
		public Boolean WholeRow
		{
			get { return wholeRow.GetValueOrDefault(true); }
			set { this.wholeRow = value; }
		}

		/// <summary>
		/// A reference to the child group level itself.
		/// </summary>
		public GroupLevel Child { get; set; }

		public KeyLink[] Link { get; set; }

		[XmlAttribute("key")]
		public string Key { get; set; }

		public ObjectSource[] FillByObject { get; set; }

		/// <summary>
		/// Yields at most one name, the key, and nothing when it is null or empty.
		/// </summary>
		public IEnumerable<string> KnownFieldNames
		{
			get
			{
				if (!string.IsNullOrEmpty(Key))
					yield return Key;
			}
		}

		/// <summary>
		/// The child level comes before the links; a null Child or Link simply contributes nothing.
		/// </summary>
		public IEnumerable<IFieldSource> Children
		{
			get
			{
				if (Child != null)
					yield return Child;


				if (Link != null)
					foreach (KeyLink kl in Link)
						yield return kl;
			}
		}
	}

	public struct ObjectSource
	{
		[XmlAttribute("method")]
		public string Method { get; set; }

		[XmlArray("Columns"), XmlArrayItem("Column")]
		public ObjectColumn[] Columns { get; set; }
	}

	[XmlRoot("Column")]
	public struct ObjectColumn
	{
		[XmlAttribute("name")]
		public string Name { get; set; }

		[XmlAttribute("source")]
		public string Source { get; set; }

		[XmlAttribute("source2")]
		public string Source2 { get; set; }

		[XmlAttribute("format")]
		public string Format { get; set; }
	}

	#endregion

	public struct KeyLink : IFieldSource
	{
		public string ParentKey { get; set; }
		public object ParentValue { get; set; }
		public string ChildKey { get; set; }

		/// <summary>
		/// Child key is yielded before parent key, and each is skipped when null or empty.
		/// </summary>
		public IEnumerable<string> KnownFieldNames
		{
			get
			{
				if (!String.IsNullOrEmpty(ChildKey))
					yield return ChildKey;
				if (!String.IsNullOrEmpty(ParentKey))
					yield return ParentKey;
			}
		}

		/// <summary>
		/// A link has no children, so a tree walk stops here.
		/// </summary>
		public IEnumerable<IFieldSource> Children
		{
			get { yield break; }
		}
	}
}
