// Stand-in for the Windows Image Acquisition library (WIA COM interop, Interop.WIA) as 017_altatecscan
// calls it. A scanner is a device, which this machine has not: the device manager lists no devices and
// the selection dialogs find none (they throw, as WIA does without a device). Image files hold the bytes
// of a picture and save or load them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace WIA
{
    public enum WiaDeviceType { UnspecifiedDeviceType = 0, ScannerDeviceType = 1, CameraDeviceType = 2, VideoDeviceType = 3 }
    public enum WiaImageIntent { UnspecifiedIntent = 0, ColorIntent = 1, GrayscaleIntent = 2, TextIntent = 4 }
    public enum WiaImageBias { MinimizeSize = 65536, MaximizeQuality = 131072 }

    public class Property
    {
        private readonly object value;
        public Property(int propertyID, string name, object value) { PropertyID = propertyID; Name = name; this.value = value; }
        public int PropertyID { get; private set; }
        public string Name { get; private set; }
        public object get_Value() { return value; }
    }

    public class Properties : List<Property> { }

    public class Item
    {
        public string ItemID { get; set; }
    }

    /// <summary>The items of a device; 1-based, as in WIA.</summary>
    public class Items : IEnumerable
    {
        private readonly List<Item> items = new List<Item>();
        public Item this[object index] { get { return items[Convert.ToInt32(index) - 1]; } }
        public int Count { get { return items.Count; } }
        public void Add(Item item) { items.Add(item); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class Device
    {
        public Device() { Properties = new Properties(); Items = new Items(); }
        public string DeviceID { get; set; }
        public Properties Properties { get; set; }
        public Items Items { get; set; }
    }

    public class DeviceInfo
    {
        public string DeviceID { get; set; }
        public Device Connect()
        {
            throw new InvalidOperationException("WIA: Das Gerät " + DeviceID + " ist nicht erreichbar.");
        }
    }

    public class DeviceInfos : List<DeviceInfo> { }

    public class DeviceManagerClass
    {
        private readonly DeviceInfos deviceInfos = new DeviceInfos();
        /// <summary>The installed WIA devices: none on this machine.</summary>
        public DeviceInfos DeviceInfos { get { return deviceInfos; } }
    }

    public class ImageFile
    {
        private byte[] data;

        public int Width { get { return Picture(p => p.Width); } }
        public int Height { get { return Picture(p => p.Height); } }

        public void LoadFile(string fileName) { data = File.ReadAllBytes(fileName); }

        /// <summary>Writes the picture; like WIA it refuses to overwrite a file.</summary>
        public void SaveFile(string fileName)
        {
            if (File.Exists(fileName))
                throw new IOException("WIA: Die Datei " + fileName + " ist bereits vorhanden.");
            File.WriteAllBytes(fileName, data ?? new byte[0]);
        }

        private int Picture(Func<System.Drawing.Image, int> get)
        {
            using (var stream = new MemoryStream(data ?? new byte[0]))
            using (var image = System.Drawing.Image.FromStream(stream))
                return get(image);
        }
    }

    public class CommonDialogClass
    {
        private const string NoDevice = "WIA: Es ist kein WIA-Gerät vorhanden.";

        public Device ShowSelectDevice(WiaDeviceType deviceType, bool alwaysSelectDevice, bool cancelError)
        {
            throw new InvalidOperationException(NoDevice);
        }

        public Items ShowSelectItems(Device device, WiaImageIntent intent, WiaImageBias bias, bool singleSelect, bool useCommonUI, bool cancelError)
        {
            if (device == null)
                throw new InvalidOperationException(NoDevice);
            return device.Items;
        }

        public ImageFile ShowTransfer(Item item, string formatID, bool cancelError)
        {
            throw new InvalidOperationException(NoDevice);
        }
    }
}
