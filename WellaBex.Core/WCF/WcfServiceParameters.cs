namespace WellaBex.WCF
{
    /// <summary>How WcfHelper sets up a service host.</summary>
    public class WcfServiceParameters
    {
        /// <summary>Lifts the message, array and string size limits so large item lists and mail bodies pass.</summary>
        public bool EnableLargeService { get; set; }
    }
}
