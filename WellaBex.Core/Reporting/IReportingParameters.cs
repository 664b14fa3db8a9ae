/*
 * Report filter inputs: a sample flag, an optional date range, and a nullable per-field check.
 */
using System;

namespace WellaBex.Reporting
{
    public interface IReportingParameters
    {
        bool Sample { get; set; }
        DateTime? DateMin { get; set; }
        DateTime? DateMax { get; set; }
        bool? HasField(string fieldName);        
    }
}
