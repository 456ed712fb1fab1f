// Stands in for Telerik Reporting: a named report item holding nested items.
using System.Collections.Generic;

namespace Telerik.Reporting
{
    public class ReportItemBase
    {
        public string Name { get; set; }
        public List<ReportItemBase> Items { get; } = new List<ReportItemBase>();
    }
}
