// Stands in for Telerik UI for WPF (RadPdfViewer, PdfFormatProvider, PrintSettings), which is not served here.
// There is no PDF renderer here: a document keeps the PDF bytes it was read from, and printing hands those bytes
// to the print queue as they are (printers that take PDF print them).
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Controls;
using Telerik.Windows.Documents.Fixed.FormatProviders;
using Telerik.Windows.Documents.Fixed.Model;
using Telerik.Windows.Documents.Fixed.Print;

namespace Telerik.Windows.Documents.Fixed.Model
{
    public class RadFixedDocument
    {
        internal RadFixedDocument(byte[] data)
        {
            Data = data;
            var text = Encoding.ASCII.GetString(data);
            PageCount = Regex.Matches(text, @"/Type\s*/Page(?!s)").Count;
        }

        /// <summary>The PDF file's bytes.</summary>
        public byte[] Data { get; }
        public int PageCount { get; }
    }
}

namespace Telerik.Windows.Documents.Fixed.FormatProviders
{
    public class FormatProviderSettings
    {
        private FormatProviderSettings() { }
        /// <summary>Read pages when needed (the whole file is kept in memory here either way).</summary>
        public static FormatProviderSettings ReadOnDemand { get; } = new FormatProviderSettings();
    }
}

namespace Telerik.Windows.Documents.Fixed.FormatProviders.Pdf
{
    public class PdfFormatProvider
    {
        private readonly Stream input;

        public PdfFormatProvider() { }
        public PdfFormatProvider(Stream input, FormatProviderSettings settings) { this.input = input; Settings = settings; }

        public FormatProviderSettings Settings { get; }

        /// <summary>Reads the whole PDF given to the constructor (from its start).</summary>
        public RadFixedDocument Import() => Import(input);

        public RadFixedDocument Import(Stream stream)
        {
            if (stream == null) throw new ArgumentNullException(nameof(stream));
            if (stream.CanSeek) stream.Position = 0;
            using (var copy = new MemoryStream())
            {
                stream.CopyTo(copy);
                var data = copy.ToArray();
                if (data.Length < 5 || Encoding.ASCII.GetString(data, 0, 5) != "%PDF-")
                    throw new InvalidDataException("The stream does not hold a PDF document.");
                return new RadFixedDocument(data);
            }
        }
    }
}

namespace Telerik.Windows.Documents.Fixed.Print
{
    public class PrintSettings
    {
        public string DocumentName { get; set; } = "";
        public bool UseDefaultPrinter { get; set; } = true;
        public static PrintSettings Default => new PrintSettings();
    }
}

namespace Telerik.Windows.Controls
{
    public partial class RadPdfViewer : Control
    {
        public RadFixedDocument Document { get; set; }

        /// <summary>Sends the document's PDF bytes as one job to the dialog's print queue.</summary>
        public void Print(PrintDialog dialog, PrintSettings settings)
        {
            if (Document == null) throw new InvalidOperationException("No document loaded.");
            var queue = dialog.PrintQueue;
            var name = string.IsNullOrEmpty(settings?.DocumentName) ? "PDF" : settings.DocumentName;
            using (var job = queue.AddJob(name))
            {
                job.JobStream.Write(Document.Data, 0, Document.Data.Length);
                job.JobStream.Flush();
            }
        }

    }
}
