// Stands in for Telerik Reporting: the bytes of a rendered document.
namespace Telerik.Reporting.Processing
{
    public class RenderingResult
    {
        public byte[] DocumentBytes { get; set; }
    }
}
