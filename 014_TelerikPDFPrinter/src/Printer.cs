/*
 * Validates two command-line arguments, a PDF path and a printer name, then prints that PDF
 * through Telerik's PDF viewer to the matching Windows print queue. Main reports the outcome as an
 * exit code from 0 to 5 rather than as text. Any exception is written to the registry value
 * "PDFPrinterError" via altatecClass.WriteReg and yields 5. The queue lookup falls back to the
 * print dialog's default queue when no queue name matches.
 */
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Printing;
using System.Windows.Controls;
using Telerik.Windows.Documents.Fixed.FormatProviders.Pdf;
using Telerik.Windows.Documents.Fixed.Print;
using Telerik.Windows.Controls;
using brinoFen;
namespace TelerikPDFPrinter
{
    static class Printer
    {

        private static PrintQueue FindPrintQueueByName(string name)
        {
            foreach (PrintQueue pq in new PrintServer().GetPrintQueues(new EnumeratedPrintQueueTypes[] { EnumeratedPrintQueueTypes.Local, EnumeratedPrintQueueTypes.Connections }))
            {
                // Compares the short name or the full name exactly and case-sensitively, and
                // returns the first match found across local queues and connections.
                if (pq.Name == name || pq.FullName == name)
                    return pq;
            }

            // Returning null tells the caller to fall back to the dialog's own queue.
            return null;
        }

        public static void PDFDruckenTelerik(string pdfName, string druckername, string dokumentName = "")
        {
            using (MemoryStream ms = new MemoryStream())
            {
                using (FileStream file = new FileStream(pdfName, FileMode.Open, FileAccess.Read))
                {
                    file.CopyTo(ms);
                    PrintDialog p = new PrintDialog();
                    PrintQueue pq = FindPrintQueueByName(druckername);
                    if (pq == null)
                        pq = p.PrintQueue;

                    // Sets the page size to ISO DL envelope on the queue's default ticket before
                    // the queue is assigned to the dialog.
                    pq.DefaultPrintTicket.PageMediaSize = new PageMediaSize(PageMediaSizeName.ISODLEnvelope);
                    p.PrintQueue = pq;

                    PrintSettings ptSettings = new PrintSettings();
                    ptSettings.DocumentName = dokumentName;
                    ptSettings.UseDefaultPrinter = false;
                    // ReadOnDemand reads from ms lazily, so ms must stay open until Print returns;
                    // both using blocks close only after printing.
                    PdfFormatProvider pfp = new PdfFormatProvider(ms, Telerik.Windows.Documents.Fixed.FormatProviders.FormatProviderSettings.ReadOnDemand);
                    RadPdfViewer viewer = new RadPdfViewer();
                    viewer.Document = pfp.Import();


                    viewer.Print(p, PrintSettings.Default);

                }
            }
        }

        /// <summary>
        /// TelerikPDFPrinter.exe PDFDatei_KompletterPfad druckerName(mit UNC-Druckernamen)
        /// </summary>
        [STAThread]
        public static int Main(String[] args)
        {
            try
            {
                // Exactly two arguments are accepted: fewer gives 1 and more gives 2, so this path
                // never passes PDFDruckenTelerik's optional document name.
                if (args.Length < 2)
                {
                    return 1; //"Falscher Aufruf, bitte geben Sie min. den Dateinamen und den Druckername an.";
                }
                if (args.Length > 2)
                {
                    return 2; // "Falscher Aufruf, bitte geben Sie nicht mehr als 2 Parameter ein.";
                }
                string fileName = args[0];
                if (!altatecClass.FileExists(fileName))
                    return 3; // "Die PDF-Datei existiert nicht";

                string printerName = args[1];
                // This is an exact match against the installed printer names, so the fallback in
                // FindPrintQueueByName runs only when a listed name matches no queue's Name or
                // FullName.
                if (!altatecClass.GetInstalledPrinters().Contains(printerName))
                {
                    return 4; // "Der Druckername existiert nicht oder es ist keine Netzwerkdruckername";
                }
                PDFDruckenTelerik(fileName, printerName);

            }
            catch (Exception ex)
            {
                string innerEx = string.Empty;
                if (ex.InnerException != null)
                    innerEx = ex.InnerException.Message;

                // {0} is the newline, so a blank line separates each part, and only the first
                // inner exception's message is kept.
                string reason = string.Format("Message: {1}{0}{0}StackTrace: {2}{0}{0}InnerExceptionMessage: {3}{0}{0}", Environment.NewLine, ex.Message, ex.StackTrace, innerEx);
                altatecClass.WriteReg("PDFPrinterError", reason);
                return 5; // "Fehler: " + ex.Message + " (siehe auch registry).";

            }

            // Reached only when printing returns without throwing.
            return 0; // "OK";

        }
    }




}
