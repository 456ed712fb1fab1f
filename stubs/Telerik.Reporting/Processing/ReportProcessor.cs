// Stands in for Telerik Reporting: "renders" a document as UTF-8 text made of the format name
// and the names of its reports and their items, one a line, indented by depth.
using System.Collections;
using System.Collections.Generic;
using System.Text;

namespace Telerik.Reporting.Processing
{
    public class ReportProcessor
    {
        public RenderingResult RenderReport(string format, InstanceReportSource reportSource, Hashtable deviceInfo)
        {
            var text = new StringBuilder(format).AppendLine();
            foreach (var report in reportSource.ReportDocument.Reports)
            {
                Append(text, report, 0);
            }
            return new RenderingResult { DocumentBytes = Encoding.UTF8.GetBytes(text.ToString()) };
        }

        private static void Append(StringBuilder text, ReportItemBase item, int depth)
        {
            text.Append(' ', depth * 2).AppendLine(item.Name);
            foreach (var child in item.Items)
            {
                Append(text, child, depth + 1);
            }
        }
    }
}
