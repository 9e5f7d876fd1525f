namespace altatec.Windows
{
    public class Windows
    {
        /// <summary>
        /// Callback of user32 EnumWindows (Declaration.EnumWindows): called once per top-level window handle;
        /// returning false stops the enumeration.
        /// </summary>
        public delegate bool WinCallBack(int hwnd, int lParam);
    }
}
