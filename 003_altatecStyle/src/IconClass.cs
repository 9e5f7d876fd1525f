namespace altatec.Style
{
    using System.Windows.Media.Imaging;

    /// <summary>
    /// One tile of the icon preview: the resource name, its size and the image (the tile template binds filename and image).
    /// </summary>
    public class IconClass
    {
        public string filename { get; set; }
        public int width { get; set; }
        public int height { get; set; }
        public BitmapSource image { get; set; }
    }
}
