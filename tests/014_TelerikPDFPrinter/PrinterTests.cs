using System;
using System.IO;
using System.Reflection;
using Xunit;

namespace TelerikPDFPrinter.Tests
{
    /// <summary>
    /// TelerikPDFPrinter.exe &lt;pdf&gt; &lt;printer&gt;: the exit codes of the checks that run before the
    /// printing (Printer.Main, called as the program is started).
    /// </summary>
    public class PrinterTests
    {
        private static int Start(params string[] args)
        {
            var main = Assembly.Load("TelerikPDFPrinter").GetType("TelerikPDFPrinter.Printer").GetMethod("Main", BindingFlags.Public | BindingFlags.Static);
            return (int)main.Invoke(null, new object[] { args });
        }

        [Fact]
        public void WrongNumberOfArguments_Gives1Or2()
        {
            Assert.Equal(1, Start());
            Assert.Equal(1, Start("rechnung.pdf"));
            Assert.Equal(2, Start("rechnung.pdf", "Drucker", "zuviel"));
        }

        [Fact]
        public void MissingFile_Gives3_BeforeThePrinterIsChecked_UnknownPrinterGives4()
        {
            string pdf = Path.Combine(Path.GetTempPath(), "pdfprinter" + Guid.NewGuid().ToString("N") + ".pdf");
            Assert.Equal(3, Start(pdf, "KeinDruckerDieserArt"));

            File.WriteAllBytes(pdf, new byte[] { 0x25, 0x50, 0x44, 0x46 });
            try
            {
                Assert.Equal(4, Start(pdf, "KeinDruckerDieserArt"));
            }
            finally
            {
                File.Delete(pdf);
            }
        }
    }
}
