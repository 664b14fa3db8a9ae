// Stand-in for CSLA .NET: Csla.Validation.BrokenRulesCollection, written from this code's calls.
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace Csla.Validation
{
    /// <summary>The rules of an object now broken.</summary>
    [Serializable]
    public class BrokenRulesCollection : ReadOnlyCollection<BrokenRule>
    {
        internal BrokenRulesCollection() : base(new System.Collections.Generic.List<BrokenRule>())
        {
        }

        internal void Add(BrokenRule rule)
        {
            Items.Add(rule);
        }

        internal void RemoveRule(string ruleName)
        {
            for (int i = Items.Count - 1; i >= 0; i--)
                if (Items[i].RuleName == ruleName) Items.RemoveAt(i);
        }

        /// <summary>The first broken rule of the property, or Nothing.</summary>
        public BrokenRule GetFirstBrokenRule(string property)
        {
            return Items.FirstOrDefault(r => string.Equals(r.Property, property, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>The descriptions of the broken rules, one a line.</summary>
        public override string ToString()
        {
            return string.Join(Environment.NewLine, Items.Select(r => r.Description));
        }
    }
}
