// Stand-in for CSLA .NET: Csla.Validation.RuleHandler, written from this code's calls.
namespace Csla.Validation
{
    /// <summary>A validation rule: returns False when broken, with e.Description telling why.</summary>
    public delegate bool RuleHandler(object target, RuleArgs e);
}
