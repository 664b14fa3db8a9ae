using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// What the program reports back for one Outlook item it was asked to import (IClarityAppService.ImportOutlookItems).
    /// </summary>
    [DataContract(Name = "ImportOutlookItemResult", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class ImportOutlookItemResult
    {
    }
}
