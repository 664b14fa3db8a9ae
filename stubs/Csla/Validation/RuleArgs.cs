// Stand-in for CSLA .NET: Csla.Validation.RuleArgs, written from this code's calls.
namespace Csla.Validation
{
    /// <summary>The property a rule checks, and the description the rule sets when broken.</summary>
    [System.Serializable]
    public class RuleArgs
    {
        public RuleArgs(string propertyName)
        {
            PropertyName = propertyName;
        }

        public string PropertyName { get; }

        public string Description { get; set; }
    }
}
