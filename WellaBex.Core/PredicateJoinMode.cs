namespace WellaBex
{
    /// <summary>
    /// How PredicateBuilder joins its conditions.
    /// </summary>
    public enum PredicateJoinMode
    {
        And,
        Or
    }
}
