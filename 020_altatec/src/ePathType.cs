using System.Windows.Forms;

using altatec.GUI.Messages;

namespace altatec {
    public enum ePathType {
        Server, Wav, Scan, Report, Copies
    }
}
