/*
 * Attached bool property that lets a binding move keyboard focus: when IsFocused changes to true,
 * the element gets Focus.
 */
using System.Windows;

namespace altatec.MVVM.Behavior
{
    public class FocusExtension
    {
        public static readonly DependencyProperty IsFocusedProperty =
            DependencyProperty.RegisterAttached("IsFocused", typeof(bool), typeof(FocusExtension),
            new UIPropertyMetadata(false, OnIsFocusedPropertyChanged));

        public static bool GetIsFocused(DependencyObject obj)
        {
            return (bool)obj.GetValue(IsFocusedProperty);
        }

        public static void SetIsFocused(DependencyObject obj, bool value)
        {
            obj.SetValue(IsFocusedProperty, value);
        }

        static void OnIsFocusedPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            // Hosts that are not UIElements make this cast throw InvalidCastException.
            var uie = (UIElement)d;
            // Only a change to true acts. Because the callback fires only on changes, the value
            // must go back to false before another true can focus again.
            if ((bool)e.NewValue)
            {
                uie.Focus();
            }
        }
    }
}
