// Stands in for Telerik Reporting: a book of reports.
using System.Collections.Generic;

namespace Telerik.Reporting
{
    public class ReportBook
    {
        public List<Report> Reports { get; } = new List<Report>();
    }
}
