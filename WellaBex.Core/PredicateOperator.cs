namespace WellaBex
{
    /// <summary>
    /// Comparison one PredicateBuilder condition makes.
    /// </summary>
    public enum PredicateOperator
    {
        Equals,
        Contains,
        StartsWith,
        EndsWith,
        GreaterThan,
        GreaterThanOrEqual,
        LessThan,
        LessThanOrEqualTo
    }
}
