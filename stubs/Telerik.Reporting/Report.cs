// Stands in for Telerik Reporting: a report is a document of itself alone, named by its Name.
using System.Collections.Generic;

namespace Telerik.Reporting
{
    public class Report : ReportItemBase, IReportDocument
    {
        public string DocumentName { get { return Name; } }
        public IEnumerable<Report> Reports { get { return new[] { this }; } }
    }
}
