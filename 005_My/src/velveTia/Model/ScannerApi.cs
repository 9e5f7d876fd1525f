/*
 * Scans images through WIA. The user picks a scanner in a selection dialog, and the choice is
 * stored in the user settings. Each read of currentpic then runs a scan and saves the image as a
 * numbered bitmap under the application folder. SelectScanner has to run first so that
 * AcquireImage finds a device in the api_Device setting. SuppliedExistence and SupplyTempDir build
 * the target path and create the folder named by the settings when needed. Errors during selection
 * or scanning end in a null result.
 */
using System;
using WIA;
using System.Collections.ObjectModel;
using System.IO;
using System.Runtime.CompilerServices;

namespace velveTia.Model
{
  public class ScannerApi
  {
    private CommonDialog _scanDialog;
    private ObservableCollection<string> _scanners;
    private const string c_PREFIXNAME = "Scan";
    private WIA.Device _scannerselected;

    public WIA.Device scannerselected
    {
      get { return _scannerselected; }
      set { _scannerselected = value; }
    }


    public CommonDialog ScanDialog
    {
      get { return _scanDialog; }
      set { _scanDialog = value; }
    }


    public ObservableCollection<string> scanners
    {
      get { return _scanners; }
      set { _scanners = value; }
    }

    /// <summary>
    /// Each read opens the item dialog and starts a new scan, returning the saved file path or
    /// null.
    /// </summary>
    public string currentpic
    {
        get { return AcquireImage(scannerselected); }
    }

    
    #region Constructor...
    public ScannerApi()
    {
      ScanDialog = new CommonDialogClass();

      scanners = new ObservableCollection<string>();


    }
    #endregion

    /// <summary>
    /// Returns null when the dialog is cancelled or throws; otherwise the chosen device also
    /// becomes scannerselected.
    /// </summary>
    public Device SelectScanner()
    {
      try
      {
        Device Device = (ScanDialog as ICommonDialog).ShowSelectDevice(WiaDeviceType.ScannerDeviceType, false, false);
        if (Device != null)
        {
          scannerselected = Device;
          // Storing the choice makes it available to AcquireImage for this run of the program.
          My.MySettingsProperty.Settings.api_Device = Device;
          try
          {
            My.MySettingsProperty.Settings.Save();
          }
          catch (Exception)
          {
            // A live device object cannot be written to the settings file; the choice stays in memory.
          }
          return Device;
        }
      }
      catch (Exception)
      {

      }
      return null;
    }

    /// <summary>
    /// Clears earlier entries, then adds the ID of each device the WIA device manager reports.
    /// </summary>
    private void RefreshScannerList()
    {
      scanners.Clear();

      DeviceManager manager = new DeviceManagerClass();

      foreach (DeviceInfo info in manager.DeviceInfos)
      {
        this.scanners.Add(info.DeviceID);
      }
    }

    private string AcquireImage(Device Device)
    {
      try
        {
          Device scanner = (Device)My.MySettingsProperty.Settings.api_Device;
          // The device comes from the api_Device setting filled by SelectScanner, and the dialog
          // asks for items to scan in color at highest quality.
          Items items = (ScanDialog as ICommonDialog).ShowSelectItems(scanner,WiaImageIntent.ColorIntent,WiaImageBias.MaximizeQuality,false,false,false);
          if (items != null)
          {
            ImageFile File = null;

            // When several items are chosen, each is transferred but only the last image is kept
            // and saved.
            foreach (Item item in items)
            {
              File = (ImageFile)item.Transfer("{B96B3CAB-0728-11D3-9D7B-0000F81EF32E}");
            }

            if (File != null)
            {

              string datapath = (string)SuppliedExistence(c_PREFIXNAME);
              File.SaveFile(datapath);
              return datapath;

            }

          }
        }
      catch (Exception)
      {
       
      }

      return null;

    }



  
    [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
    private object SuppliedExistence(string PREFIXNAME)
    {
      
      // With the default tmp_Path "Temp" and Scan_0.bmp and Scan_1.bmp already present, the loop
      // stops at No = 2 and the path ends in Temp\Scan_2.bmp.
      int No = 0;
      
      SupplyTempDir();
      
      while(File.Exists(My.MyProject.Application.Info.DirectoryPath + "\\" + My.MySettingsProperty.Settings.tmp_Path + "\\Scan_" + No + ".bmp"))
      {
        No += 1;
      }

      return My.MyProject.Application.Info.DirectoryPath + "\\" + My.MySettingsProperty.Settings.tmp_Path + "\\" + PREFIXNAME + "_" + No + ".bmp";

        
    }      

    [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
    private void SupplyTempDir()
    {
      if (!File.Exists(My.MyProject.Application.Info.DirectoryPath + "\\" + My.MySettingsProperty.Settings.tmp_Path))
      {
          
        Directory.CreateDirectory(My.MyProject.Application.Info.DirectoryPath + "\\" + My.MySettingsProperty.Settings.tmp_Path);

      }
    }

  }
}
