// Stands in for Telerik UI for WPF (RadPdfViewer), which is not served here: the document source a viewer shows,
// given as the Uri (or path) of a PDF file, as 055_ScannerScanner binds it, and printing on the default printer.
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.Documents.Fixed.FormatProviders.Pdf;
using Telerik.Windows.Documents.Fixed.Print;

namespace Telerik.Windows.Controls
{
    public partial class RadPdfViewer
    {
        public static readonly DependencyProperty DocumentSourceProperty = DependencyProperty.Register(
            nameof(DocumentSource), typeof(object), typeof(RadPdfViewer), new PropertyMetadata(null, OnDocumentSourceChanged));

        /// <summary>The PDF file to show: a Uri or a path; setting it reads the file into Document.</summary>
        public object DocumentSource
        {
            get { return GetValue(DocumentSourceProperty); }
            set { SetValue(DocumentSourceProperty, value); }
        }

        private static void OnDocumentSourceChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var viewer = (RadPdfViewer)d;
            var uri = e.NewValue as Uri ?? (e.NewValue is string s && s != "" ? new Uri(s, UriKind.RelativeOrAbsolute) : null);
            if (uri == null) { viewer.Document = null; return; }
            using (var file = File.OpenRead(uri.IsAbsoluteUri ? uri.LocalPath : uri.OriginalString))
                viewer.Document = new PdfFormatProvider().Import(file);
        }

        /// <summary>Prints the shown document on the default printer.</summary>
        public void Print() => Print(new PrintDialog(), PrintSettings.Default);
    }
}
