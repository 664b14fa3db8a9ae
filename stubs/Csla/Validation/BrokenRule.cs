// Stand-in for CSLA .NET: Csla.Validation.BrokenRule, written from this code's calls.
namespace Csla.Validation
{
    /// <summary>One broken rule of an object.</summary>
    [System.Serializable]
    public class BrokenRule
    {
        internal BrokenRule(string ruleName, string property, string description)
        {
            RuleName = ruleName;
            Property = property;
            Description = description;
        }

        public string RuleName { get; }
        public string Property { get; }
        public string Description { get; }
    }
}
