namespace altatec.scan.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("225, 234, 247")]
        public global::System.Drawing.Color EMISBLAU {
            get {
                return ((global::System.Drawing.Color)(this["EMISBLAU"]));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool Global_EditMode {
            get {
                return ((bool)(this["Global_EditMode"]));
            }
            set {
                this["Global_EditMode"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Log")]
        public string Global_LogDir {
            get {
                return ((string)(this["Global_LogDir"]));
            }
            set {
                this["Global_LogDir"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string Global_DeviceID {
            get {
                return ((string)(this["Global_DeviceID"]));
            }
            set {
                this["Global_DeviceID"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string Global_TempDir {
            get {
                return ((string)(this["Global_TempDir"]));
            }
            set {
                this["Global_TempDir"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        public global::WIA.CommonDialogClass Global_wmngr {
            get {
                return ((global::WIA.CommonDialogClass)(this["Global_wmngr"]));
            }
            set {
                this["Global_wmngr"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        public global::WIA.DeviceManagerClass Global_devicemngr {
            get {
                return ((global::WIA.DeviceManagerClass)(this["Global_devicemngr"]));
            }
            set {
                this["Global_devicemngr"] = value;
            }
        }
    }
}
