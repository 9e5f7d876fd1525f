// Stand-in for DotRas, the Windows remote access (RAS) dialler that 024_InfoCenterNET uses for its VPN entries.
// There is no RAS service off Windows: the phone book is a plain "name=address" file at its path, no connection
// is ever active, and dialling refuses.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;

namespace DotRas
{
    public enum RasPhoneBookType { User, AllUsers }
    public enum RasVpnStrategy { Default, PptpOnly, PptpFirst, L2tpOnly, L2tpFirst }
    public enum RasDeviceType { Modem, Isdn, Vpn }

    public class RasDevice
    {
        public string Name { get; private set; }
        public RasDeviceType DeviceType { get; private set; }
        public static RasDevice Create(string name, RasDeviceType deviceType)
        {
            return new RasDevice { Name = name, DeviceType = deviceType };
        }
    }

    public class RasEntry
    {
        public string Name { get; private set; }
        public string PhoneNumber { get; private set; }
        public RasVpnStrategy VpnStrategy { get; private set; }
        public RasDevice Device { get; private set; }
        public NetworkCredential Credential { get; private set; }

        public static RasEntry CreateVpnEntry(string name, string serverAddress, RasVpnStrategy strategy, RasDevice device)
        {
            return new RasEntry { Name = name, PhoneNumber = serverAddress, VpnStrategy = strategy, Device = device };
        }

        public bool UpdateCredentials(NetworkCredential credentials)
        {
            Credential = credentials;
            return true;
        }
    }

    public class RasEntryCollection
    {
        internal readonly List<RasEntry> items = new List<RasEntry>();
        internal Action Changed;
        public bool Contains(string name) { return items.Any(e => e.Name == name); }
        public bool Remove(string name) { int n = items.RemoveAll(e => e.Name == name); Changed?.Invoke(); return n > 0; }
        public void Add(RasEntry entry) { items.Add(entry); Changed?.Invoke(); }
    }

    public class RasPhoneBook : IDisposable
    {
        private string path;
        public RasEntryCollection Entries { get; } = new RasEntryCollection();

        public static string GetPhoneBookPath(RasPhoneBookType phoneBookType)
        {
            var folder = phoneBookType == RasPhoneBookType.User ? Environment.SpecialFolder.ApplicationData : Environment.SpecialFolder.CommonApplicationData;
            return Path.Combine(Environment.GetFolderPath(folder), "Microsoft", "Network", "Connections", "Pbk", "rasphone.pbk");
        }

        public void Open(string phoneBookPath)
        {
            path = phoneBookPath;
            Entries.items.Clear();
            if (File.Exists(path))
                foreach (var line in File.ReadAllLines(path))
                {
                    int i = line.IndexOf('=');
                    if (i > 0) Entries.items.Add(RasEntry.CreateVpnEntry(line.Substring(0, i), line.Substring(i + 1), RasVpnStrategy.Default, null));
                }
            Entries.Changed = Save;
        }

        private void Save()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.WriteAllLines(path, Entries.items.Select(e => e.Name + "=" + e.PhoneNumber));
        }

        public void Dispose() { Entries.Changed = null; }
    }

    public class RasConnection
    {
        public string EntryName { get; private set; }
        public static IEnumerable<RasConnection> GetActiveConnections() { return new RasConnection[0]; }
        public void HangUp() { }
    }

    // A component, as DotRas's own RasDialer is, so a caller can dispose it (024's VPN dial does).
    public class RasDialer : System.ComponentModel.Component
    {
        public bool AllowUseStoredCredentials { get; set; }
        public string EntryName { get; set; }
        public string PhoneBookPath { get; set; }

        public void Dial()
        {
            throw new PlatformNotSupportedException("No remote access service to dial '" + EntryName + "' on this system.");
        }
    }
}
