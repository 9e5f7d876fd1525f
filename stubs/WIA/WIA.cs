// Stand-in for the Windows Image Acquisition library (WIA COM interop, Interop.WIA) as 017_altatecscan
// calls it. The device manager lists one scanner, a flatbed whose page is A4 at 100 dpi (its item's
// extent properties); a transfer from it returns a blank (white) page of that size as a BMP image file.
// Image files hold the bytes of a picture and save or load them.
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
        public Item() { Properties = new Properties(); }
        public string ItemID { get; set; }
        public Properties Properties { get; set; }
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
        public WiaDeviceType Type { get; set; }

        /// <summary>The flatbed scanner: document handling select (3088) flatbed, one page item with resolution
        /// (6147, 6148) and extent in pixels (6151, 6152).</summary>
        public Device Connect()
        {
            var device = new Device { DeviceID = DeviceID };
            device.Properties.Add(new Property(3088, "Document Handling Select", 2));
            var page = new Item { ItemID = DeviceID + "\\Root\\Flatbed" };
            page.Properties.Add(new Property(6147, "Horizontal Resolution", 100));
            page.Properties.Add(new Property(6148, "Vertical Resolution", 100));
            page.Properties.Add(new Property(6151, "Horizontal Extent", 827));
            page.Properties.Add(new Property(6152, "Vertical Extent", 1169));
            device.Items.Add(page);
            return device;
        }
    }

    public class DeviceInfos : List<DeviceInfo> { }

    public class DeviceManagerClass
    {
        private readonly DeviceInfos deviceInfos = new DeviceInfos { new DeviceInfo { DeviceID = "{6BDD1FC6-810F-11D0-BEC7-08002BE2092F}\\0000", Type = WiaDeviceType.ScannerDeviceType } };
        /// <summary>The installed WIA devices: the one scanner.</summary>
        public DeviceInfos DeviceInfos { get { return deviceInfos; } }
    }

    public class ImageFile
    {
        private byte[] data;

        public ImageFile() { }
        internal ImageFile(byte[] data) { this.data = data; }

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

        /// <summary>The first device of the type asked for (any type for UnspecifiedDeviceType), connected.</summary>
        public Device ShowSelectDevice(WiaDeviceType deviceType, bool alwaysSelectDevice, bool cancelError)
        {
            foreach (DeviceInfo info in new DeviceManagerClass().DeviceInfos)
                if (deviceType == WiaDeviceType.UnspecifiedDeviceType || info.Type == deviceType)
                    return info.Connect();
            throw new InvalidOperationException(NoDevice);
        }

        public Items ShowSelectItems(Device device, WiaImageIntent intent, WiaImageBias bias, bool singleSelect, bool useCommonUI, bool cancelError)
        {
            if (device == null)
                throw new InvalidOperationException(NoDevice);
            return device.Items;
        }

        /// <summary>A blank page of the item's extent and resolution, as BMP (the device's format, whatever format is asked).</summary>
        public ImageFile ShowTransfer(Item item, string formatID, bool cancelError)
        {
            if (item == null)
                throw new InvalidOperationException(NoDevice);
            Func<int, int> wert = id => Convert.ToInt32(item.Properties.Find(p => p.PropertyID == id).get_Value());
            using (var page = new System.Drawing.Bitmap(wert(6151), wert(6152)))
            using (var stream = new MemoryStream())
            {
                page.SetResolution(wert(6147), wert(6148));
                using (var g = System.Drawing.Graphics.FromImage(page))
                    g.Clear(System.Drawing.Color.White);
                page.Save(stream, System.Drawing.Imaging.ImageFormat.Bmp);
                return new ImageFile(stream.ToArray());
            }
        }
    }
}
