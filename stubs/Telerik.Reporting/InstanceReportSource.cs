// Stands in for Telerik Reporting: hands a document to the processor.
namespace Telerik.Reporting
{
    public class InstanceReportSource
    {
        public IReportDocument ReportDocument { get; set; }
    }
}
