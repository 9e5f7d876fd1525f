// Stand-in for the serial RFID badge reader that 073_RFIDScanner talks to (a device). It is the reader's end of
// the serial line, made as a Unix pseudo-terminal: the program opens PortName with System.IO.Ports.SerialPort,
// Scan sends a badge ID as the reader does (one line), ReadAnswer returns the byte the program answered
// ('0' unknown badge, '1' logged in, '2' logged out). Unix only (Mono): Mono's SerialPort.Open sets the DTR
// line, which a pseudo-terminal refuses, so Open(port) opens the program's port on this line itself.
using System;
using System.Diagnostics;
using System.IO.Ports;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Text;

namespace RFIDReader
{
    public sealed class RfidReader : IDisposable
    {
        private const int O_RDWR = 2;
        private const int O_NOCTTY = 0x100;
        private const short POLLIN = 1;

        [StructLayout(LayoutKind.Sequential)]
        private struct PollFd
        {
            public int fd;
            public short events;
            public short revents;
        }

        [DllImport("libc", SetLastError = true)] private static extern int posix_openpt(int flags);
        [DllImport("libc", SetLastError = true)] private static extern int grantpt(int fd);
        [DllImport("libc", SetLastError = true)] private static extern int unlockpt(int fd);
        [DllImport("libc")] private static extern IntPtr ptsname(int fd);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr write(int fd, byte[] buf, IntPtr count);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr read(int fd, byte[] buf, IntPtr count);
        [DllImport("libc", SetLastError = true)] private static extern int poll([In, Out] PollFd[] fds, uint nfds, int timeout);
        [DllImport("libc")] private static extern int close(int fd);
        [DllImport("libc", SetLastError = true)] private static extern int open(string path, int flags);

        private int master = -1;

        public RfidReader()
        {
            master = posix_openpt(O_RDWR | O_NOCTTY);
            if (master < 0 || grantpt(master) != 0 || unlockpt(master) != 0)
                throw new InvalidOperationException("No pseudo-terminal for the reader: errno " + Marshal.GetLastWin32Error());
            PortName = Marshal.PtrToStringAnsi(ptsname(master));
        }

        /// <summary>The serial line the program opens (/dev/pts/N).</summary>
        public string PortName { get; private set; }

        /// <summary>
        /// Opens the program's port on this line as SerialPort.Open does on Mono (its stream on the line, raw,
        /// with the port's time-outs), without the DTR signal a pseudo-terminal has not got.
        /// </summary>
        public void Open(SerialPort port)
        {
            using (var stty = Process.Start(new ProcessStartInfo("stty", "-F " + PortName + " raw -echo " + port.BaudRate) { UseShellExecute = false }))
                stty.WaitForExit();
            int fd = open(PortName, O_RDWR | O_NOCTTY);
            if (fd < 0) throw new InvalidOperationException("Cannot open " + PortName + ": errno " + Marshal.GetLastWin32Error());

            Type streamType = typeof(SerialPort).Assembly.GetType("System.IO.Ports.SerialPortStream", true);
            object stream = FormatterServices.GetUninitializedObject(streamType);
            SetField(stream, "fd", fd);
            SetField(stream, "read_timeout", port.ReadTimeout);
            SetField(stream, "write_timeout", port.WriteTimeout);
            SetField(port, "stream", stream);
            SetField(port, "is_open", true);
        }

        private static void SetField(object o, string name, object value)
        {
            o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(o, value);
        }

        /// <summary>The reader read a badge: its ID goes down the line, ended by a line feed.</summary>
        public void Scan(string badgeId)
        {
            byte[] data = Encoding.ASCII.GetBytes(badgeId + "\n");
            if (write(master, data, (IntPtr)data.Length).ToInt64() != data.Length)
                throw new InvalidOperationException("The reader could not send: errno " + Marshal.GetLastWin32Error());
        }

        /// <summary>The program's answer: the first character it sent back, or null after the time-out.</summary>
        public char? ReadAnswer(int timeoutMs = 2000)
        {
            var fds = new[] { new PollFd { fd = master, events = POLLIN } };
            if (poll(fds, 1, timeoutMs) <= 0) return null;
            var buf = new byte[1];
            if (read(master, buf, (IntPtr)1).ToInt64() != 1) return null;
            return (char)buf[0];
        }

        public void Dispose()
        {
            if (master >= 0) close(master);
            master = -1;
        }
    }
}
