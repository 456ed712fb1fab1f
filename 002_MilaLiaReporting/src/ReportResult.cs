namespace MilaLia.Reporting {
    public class ReportResult {
        public string Status { get; set; }
        public byte[] Content { get; set; }
        /// <summary>
        /// True when there is content, so null or zero-length bytes count as failure.
        /// </summary>
        public bool Success { get { return this.Content != null && this.Content.Length > 0; } }
    }
}
