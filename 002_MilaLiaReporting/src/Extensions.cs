/*
 * Extension methods over Telerik Reporting types that find a named item in a report document,
 * render a document to bytes in one of a fixed set of export formats, and collect reports into a
 * ReportBook. Each public To wrapper passes a format name to the private To, which checks it
 * against allowedFormats and renders through a new ReportProcessor. All the AsBook, AddPages and
 * Join helpers end in AddPage(ReportBook, Report), which renames each report with its page number
 * before appending it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections;
using Telerik.Reporting.Processing;
using Telerik.Reporting;

namespace MilaLia.Reporting
{
    public static class Extensions
    {
        #region FindBy
        /// <summary>
        /// Picks the report whose DocumentName equals the document's own, then searches only the
        /// children of its top-level items for the given Name; either First call throws
        /// InvalidOperationException when nothing matches.
        /// </summary>
        public static ReportItemBase FindBy(this IReportDocument report, string name)
        {
            return report
                .Reports.First(r => r.DocumentName == report.DocumentName)
                .Items.SelectMany(i => i.Items)
                .First(i => i.Name == name);
        }
        #endregion

        #region To(PDF, Word, Excel, CSV, RTF, PowerPoint)
        public static byte[] ToPDF(this IReportDocument report)
        {
            return report.To("PDF");
        }

        public static byte[] ToWord2007(this IReportDocument report)
        {
            return report.To("DOCX");
        }

        public static byte[] ToExcel97(this IReportDocument report)
        {
            return report.To("XLS");
        }

        public static byte[] ToExcel2007(this IReportDocument report)
        {
            return report.To("XLSX");
        }

        public static byte[] ToCSV(this IReportDocument report)
        {
            return report.To("CSV");
        }

        public static byte[] ToRTF(this IReportDocument report)
        {
            return report.To("RTF");
        }

        public static byte[] ToPowerPoint2007(this IReportDocument report)
        {
            return report.To("PPTX");
        }

        public static byte[] ToImage(this IReportDocument report)
        {
            return report.To("IMAGE");
        }
        
        /// <summary>
        /// The format is upper-cased before the check, so "pdf" is accepted as "PDF"; an unlisted
        /// format throws ArgumentException naming the allowed list, and rendering gets an empty
        /// Hashtable of device settings.
        /// </summary>
        private static byte[] To(this IReportDocument report, string format)
        {
            var formatUpperCase = format.ToUpper();
            
            if (!allowedFormats.Contains(formatUpperCase)) {
                throw new ArgumentException(string.Format(invalidArgumentMessageTemplate, formatUpperCase, allowedFormatsFlat), "format");
            }
            
            var instanceReportSource = new InstanceReportSource { ReportDocument = report };
            var reportProcessor = new ReportProcessor();
            var renderingResult = reportProcessor.RenderReport(formatUpperCase, instanceReportSource, new Hashtable());

            return renderingResult.DocumentBytes;
        }

        /// <summary>
        /// Static initializers run in textual order, so this array must stay above
        /// allowedFormatsFlat, which joins it.
        /// </summary>
        private static string[] allowedFormats = new string[] { "PDF", "DOCX", "XLS", "XLSX", "CSV", "RTF", "PPTX", "IMAGE"};
        private static string allowedFormatsFlat = string.Join(",", allowedFormats);
        private const string invalidArgumentMessageTemplate = "Invalid format {0}. Allowed formats are {1}.";
        #endregion

        #region AsBook, AddPages, Join    
        public static ReportBook AsBook(this IReportDocument report)
        {
            // Only the first report of the document becomes a page.
            return report.Reports.First().AsBook();
        }

        public static ReportBook AsBook(this Report report)
        {
            ReportBook book = new ReportBook();
            book.AddPage(report);            
            return book;
        }

        public static ReportBook AsBook(this List<IReportDocument> reports)
        {
            ReportBook book = new ReportBook();
            book.AddPages(reports);
            return book;
        }

        public static ReportBook AsBook(this List<Report> reports)
        {
            ReportBook book = new ReportBook();
            book.AddPages(reports);
            return book;
        }        

        /// <summary>
        /// Reports are appended book by book in list order, and their page numbers continue from
        /// mainBook's current count.
        /// </summary>
        public static void Join(this ReportBook mainBook, List<ReportBook> remainingBooks)
        {
            remainingBooks.ForEach(b => mainBook.AddPages(b.Reports.ToList()));            
        }

        public static void AddPages(this ReportBook book, List<IReportDocument> reports)
        {
            reports.ForEach(r => book.AddPage(r));
        }
       
        public static void AddPages(this ReportBook book, List<Report> reports)
        {
            reports.ForEach(r => book.AddPage(r));
        }

        public static void AddPage(this ReportBook book, IReportDocument report)
        {
            book.AddPage(report.Reports.First());
        }
        
        public static void AddPage(this ReportBook book, Report report)
        {
            // The page number is the book's count plus one, so adding "Sales" to a book with two
            // reports renames it "Sales p. 3"; the passed report itself is renamed, so adding it
            // again stacks another suffix.
            report.Name = report.Name + " p. " + (book.Reports.Count + 1);            
            book.Reports.Add(report);
        }
        #endregion
    }
}
