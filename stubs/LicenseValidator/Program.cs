// Stand-in for LicenseValidator.exe, the vendor's outside program that checks a licence key
// (052_altatec License.loadFromString starts it from the WAV folder with the key as its argument
// and reads its output). The real checker and its keys are not available here, so this stand-in
// refuses every key: it answers with the error form the caller knows (a line starting with '-').
using System;

namespace LicenseValidator
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            Console.Write(args.Length == 0
                ? "-Kein Lizenzschlüssel angegeben."
                : "-Der Lizenzschlüssel konnte nicht geprüft werden und wird abgelehnt.");
            return 1;
        }
    }
}
