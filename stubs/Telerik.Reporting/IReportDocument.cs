// Stands in for Telerik Reporting: a document made of one or more reports.
using System.Collections.Generic;

namespace Telerik.Reporting
{
    public interface IReportDocument
    {
        string DocumentName { get; }
        IEnumerable<Report> Reports { get; }
    }
}
