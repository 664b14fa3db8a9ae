/*
 * Kinds of business object in a data contract whose name and namespace are fixed by the attribute.
 * The marked members take values 0 to 11 in order, from Account to SupportCase. The unmarked
 * aliases equal their targets: Case and CaseGeneral are 11, and Opportunities is 4.
 */
using System.Runtime.Serialization;

namespace WellaBex.BusinessLayer
{
    [DataContract(Name = "BusinessObjectType", Namespace = @"http://schemas.datacontract.org/2004/07/WellaBex.BusinessLayer")]
    public enum BusinessObjectType
    {
        [EnumMember]
        Account,
        [EnumMember]
        Contact,
        [EnumMember]
        Task,
        [EnumMember]
        Meeting,
        [EnumMember]
        Opportunity,
        [EnumMember]
        Quotation,
        [EnumMember]
        Activity,
        [EnumMember]
        ActionPlan,
        [EnumMember]
        Sale,
        [EnumMember]
        Lead,
        [EnumMember]
        Campaign,
        [EnumMember]
        SupportCase,
        // The names the Application's case and opportunity views pass (no EnumMember: not sent over the wire).
        Case = SupportCase,
        CaseGeneral = SupportCase,
        Opportunities = Opportunity
    }
}
