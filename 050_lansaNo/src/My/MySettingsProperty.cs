namespace lansaNo.My
{
    /// <summary>
    /// Access to the user settings as My.Settings.
    /// </summary>
    internal static class MySettingsProperty
    {
        internal static MySettings Settings
        {
            get
            {
                return MySettings.Default;
            }
        }
    }
}
