/*
 * SQL Server aggregate that collects the distinct non-null strings of a group and returns them
 * sorted and joined with commas. The engine calls Init, then Accumulate for each row and Merge for
 * partial groups, and finally Terminate. Between calls it may store the state through Write and
 * Read, which hold a count followed by each string.
 */
using System;
using System.Collections.Generic;
using Microsoft.SqlServer.Server;
using System.IO;
using System.Data.SqlTypes;

[Serializable]
[SqlUserDefinedAggregate(Format.UserDefined, MaxByteSize = -1)]
public struct StringJoin : IBinarySerialize
{
    List<string> values;

    public void Init()
    {
        values = new List<string>();
    }

    public void Accumulate(SqlString Value)
    {
        if (!Value.IsNull)
        {
            Add(Value.Value);
        }
    }

    private void Add(string s)
    {
        // Duplicates are found by exact, case-sensitive comparison, so "a" and "A" are both kept,
        // even though the final sort ignores case.
        if (!values.Contains(s))
        {
            values.Add(s);
        }
    }

    public void Merge(StringJoin Group)
    {
        if (Group.values != null)
        {
            foreach (string s in Group.values)
            {
                Add(s);
            }
        }
    }

    public SqlString Terminate()
    {
        if (values.Count > 0) 
        {
            string[] arr = values.ToArray();

            Array.Sort<string>(arr, StringComparer.InvariantCultureIgnoreCase);

            return new SqlString(string.Join(", ", arr));
        }
        // An empty group, or one holding only NULLs, yields NULL rather than an empty string.
        return SqlString.Null;
    }

    public void Read(BinaryReader r)
    {
        values = new List<string>();

        int count = r.ReadInt32();

        for (int i = 0; i < count; i++)
        {
            values.Add(r.ReadString());
        }
    }

    public void Write(BinaryWriter w)
    {
        int count = values == null ? 0 : values.Count;

        w.Write(count);

        for (int i = 0; i < count; i++)
        {
            w.Write(values[i]);
        }
    }
}
