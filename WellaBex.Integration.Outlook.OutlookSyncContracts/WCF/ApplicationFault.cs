using System.Runtime.Serialization;

namespace WellaBex.WCF
{
    /// <summary>
    /// The fault the Outlook workers declare for their operations (FaultContract).
    /// </summary>
    [DataContract(Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
    public class ApplicationFault
    {
    }
}
