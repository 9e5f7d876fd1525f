// Stand-in types of WPF's PresentationCore for the tests of 061_Terminplanernet under Mono: the types its
// appointment, model and window classes hold in fields (nothing is drawn or decoded).
namespace System.Windows.Media
{

    public abstract class Brush { }
    public class SolidColorBrush : Brush { }
    public class ImageSource { }
    public class GeneralTransform { }
    public class Transform : GeneralTransform { }
    public class RotateTransform : Transform { }
}

namespace System.Windows
{
    public class ContentElement { }
}

namespace System.Windows.Media.Imaging
{
    public class BitmapImage : BitmapSource { }
}
