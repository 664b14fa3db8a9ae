using System;
using System.Collections.Generic;
using System.Linq;

namespace WellaBex.BusinessLayer
{
  /// <summary>
  /// Represents a set of ID for the purposes of authenticating a user / operation
  /// for a user with access to one of the ID members
  /// </summary>
  [Serializable]
  public struct Ids : IEquatable<Ids>
  {
    /// <summary>
    /// A null or empty array means no restriction; the struct's default value is unrestricted.
    /// </summary>
    private Guid[] values;

    /// <summary>
    /// Gets or sets the ID values
    /// </summary>
    public Guid[] Values
    {
      get
      {
          return values;
      }
      set
      {
        values = value;
      }
    }

    /// <summary>
    /// Assigns the extra ID to those permitted to access the main ID
    /// </summary>
    /// <param name="id">ID to assign</param>
    /// <returns></returns>
    public Ids Assign(Guid id)
    {
      // Returns a new instance and never changes the shared array, so copies that hold the old
      // array stay valid.
      if (Values == null || !Values.Contains(id))
      {
        //Clone the array and add the item to it
        List<Guid> lst = new List<Guid>();
        if (Values != null)
          lst.AddRange(Values);
        lst.Add(id);
        return new Ids(lst);
      }

      // A duplicate id gives back the same set, so each id appears at most once when added this
      // way.
      return this; //no modifications
    }

    /// <summary>
    /// Removes the ID from the ID array
    /// </summary>
    /// <param name="id">ID to remove</param>
    /// <returns></returns>
    public Ids Remove(Guid id)
    {
      if (Values != null && Values.Contains(id))
      {
        List<Guid> lst = new List<Guid>(Values);
        // List.Remove drops only the first match; removing the last id gives an empty set, which
        // counts as unrestricted.
        lst.Remove(id);
        return new Ids(lst);
      }

      return this; //no modifications
    }

    /// <summary>
    /// If true, assigned to any GUID (rather than explicitly to GUID.EMPTY almost all Ids object
    /// will return false from this object: for a null access set, all the operations are unrestricted
    /// by security)
    /// </summary>
    public bool HasValue { get { return this.Values != null && this.Values.Length > 0; } }

    /// <summary>
    /// Initialize accessible owners with an IEnumerable of owners
    /// </summary>
    /// <param name="values">Values to initialize Ids</param>
    public Ids(IEnumerable<Guid> values)
    {
      // The input is copied into a new array; a null sequence throws.
      this.values = values.ToArray();
    }

    #region IEquatable<DataOwnership> Members

    /// <summary>
    /// Compares the ownership sets for all the contents. Both sets must be either non-restricted or
    /// restricted, and if restricted they need to contain exactly equivalent elements
    /// </summary>
    public bool Equals(Ids other)
    {
      if (!this.HasValue)
        return !other.HasValue; //If nothing is set, only matches another nothing is set
      //Both sets need to have restrictions, if they do, make sure every item
      //is found in the other set as well

      return other.HasValue && !Values.Except(other.Values).Any() && !other.Values.Except(Values).Any();
    }

    #endregion
  }
}
