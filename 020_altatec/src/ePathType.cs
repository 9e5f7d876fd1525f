/*
 * Enumerates six path kinds, from Server to TemplatesPath, as named constants.
 */
using System.Windows.Forms;


namespace altatec {
    public enum ePathType {
        Server, Wav, Scan, Report, Copies, TemplatesPath
    }
}
