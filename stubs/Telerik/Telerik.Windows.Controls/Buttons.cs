// Stands in for Telerik UI for WPF (buttons, busy indicator, progress bar, group box, label, list box), which is not served here.
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Media;

namespace Telerik.Windows.Controls
{
    public class RadButton : Button { }

    public class RadToggleButton : ToggleButton { }

    public class RadRadioButton : RadioButton { }

    public class RadCheckBox : CheckBox { }

    /// <summary>A button with a drop-down part: the drop-down content opens in a popup under the button.</summary>
    public class RadDropDownButton : Button
    {
        public static readonly DependencyProperty DropDownContentProperty = DependencyProperty.Register(
            "DropDownContent", typeof(object), typeof(RadDropDownButton), new PropertyMetadata(null));
        public static readonly DependencyProperty IsOpenProperty = DependencyProperty.Register(
            "IsOpen", typeof(bool), typeof(RadDropDownButton), new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnIsOpenChanged));

        private Popup popup;

        public object DropDownContent { get => GetValue(DropDownContentProperty); set => SetValue(DropDownContentProperty, value); }
        public bool IsOpen { get => (bool)GetValue(IsOpenProperty); set => SetValue(IsOpenProperty, value); }

        private static void OnIsOpenChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var button = (RadDropDownButton)d;
            if (button.popup == null)
            {
                button.popup = new Popup { PlacementTarget = button, Placement = PlacementMode.Bottom, StaysOpen = false };
                button.popup.SetBinding(Popup.IsOpenProperty, new Binding("IsOpen") { Source = button, Mode = BindingMode.TwoWay });
                button.popup.Child = new ContentControl { Content = button.DropDownContent };
            }
            ((ContentControl)button.popup.Child).Content = button.DropDownContent;
        }

        protected override void OnClick()
        {
            IsOpen = !IsOpen;
            base.OnClick();
        }
    }

    public class RadSplitButton : RadDropDownButton { }

    /// <summary>Shows its content; while IsBusy the content is disabled and BusyContent is laid over it.</summary>
    public class RadBusyIndicator : ContentControl
    {
        public static readonly DependencyProperty IsBusyProperty = DependencyProperty.Register(
            "IsBusy", typeof(bool), typeof(RadBusyIndicator), new PropertyMetadata(false, OnIsBusyChanged));
        public static readonly DependencyProperty BusyContentProperty = DependencyProperty.Register(
            "BusyContent", typeof(object), typeof(RadBusyIndicator), new PropertyMetadata("Loading..."));
        public static readonly DependencyProperty DisplayAfterProperty = DependencyProperty.Register(
            "DisplayAfter", typeof(TimeSpan), typeof(RadBusyIndicator), new PropertyMetadata(TimeSpan.FromMilliseconds(100)));
        public static readonly DependencyProperty AnimationStyleProperty = DependencyProperty.Register(
            "AnimationStyle", typeof(Style), typeof(RadBusyIndicator), new PropertyMetadata(null));
        public static readonly DependencyProperty IsIndeterminateProperty = DependencyProperty.Register(
            "IsIndeterminate", typeof(bool), typeof(RadBusyIndicator), new PropertyMetadata(true));
        private static readonly DependencyPropertyKey IsBusyIndicationVisiblePropertyKey = DependencyProperty.RegisterReadOnly(
            "IsBusyIndicationVisible", typeof(bool), typeof(RadBusyIndicator), new PropertyMetadata(false));
        public static readonly DependencyProperty IsBusyIndicationVisibleProperty = IsBusyIndicationVisiblePropertyKey.DependencyProperty;

        private System.Windows.Threading.DispatcherTimer delay;

        static RadBusyIndicator()
        {
            var template = new ControlTemplate(typeof(RadBusyIndicator));
            var grid = new FrameworkElementFactory(typeof(Grid));
            var content = new FrameworkElementFactory(typeof(ContentPresenter));
            content.SetBinding(IsEnabledProperty, new Binding("IsBusyIndicationVisible") { RelativeSource = RelativeSource.TemplatedParent, Converter = new InverseBooleanConverter() });
            grid.AppendChild(content);
            var overlay = new FrameworkElementFactory(typeof(Border));
            overlay.SetValue(Border.BackgroundProperty, new SolidColorBrush(Color.FromArgb(0x80, 0xFF, 0xFF, 0xFF)));
            overlay.SetBinding(VisibilityProperty, new Binding("IsBusyIndicationVisible") { RelativeSource = RelativeSource.TemplatedParent, Converter = new BooleanToVisibilityConverter() });
            var busy = new FrameworkElementFactory(typeof(StackPanel));
            busy.SetValue(HorizontalAlignmentProperty, HorizontalAlignment.Center);
            busy.SetValue(VerticalAlignmentProperty, VerticalAlignment.Center);
            var busyContent = new FrameworkElementFactory(typeof(ContentPresenter));
            busyContent.SetBinding(ContentPresenter.ContentProperty, new Binding("BusyContent") { RelativeSource = RelativeSource.TemplatedParent });
            busy.AppendChild(busyContent);
            var bar = new FrameworkElementFactory(typeof(ProgressBar));
            bar.SetValue(HeightProperty, 6d);
            bar.SetValue(MinWidthProperty, 120d);
            bar.SetBinding(ProgressBar.IsIndeterminateProperty, new Binding("IsIndeterminate") { RelativeSource = RelativeSource.TemplatedParent });
            busy.AppendChild(bar);
            overlay.AppendChild(busy);
            grid.AppendChild(overlay);
            template.VisualTree = grid;
            TemplateProperty.OverrideMetadata(typeof(RadBusyIndicator), new FrameworkPropertyMetadata(template));
        }

        public bool IsBusy { get => (bool)GetValue(IsBusyProperty); set => SetValue(IsBusyProperty, value); }
        public object BusyContent { get => GetValue(BusyContentProperty); set => SetValue(BusyContentProperty, value); }
        public TimeSpan DisplayAfter { get => (TimeSpan)GetValue(DisplayAfterProperty); set => SetValue(DisplayAfterProperty, value); }
        public Style AnimationStyle { get => (Style)GetValue(AnimationStyleProperty); set => SetValue(AnimationStyleProperty, value); }
        public bool IsIndeterminate { get => (bool)GetValue(IsIndeterminateProperty); set => SetValue(IsIndeterminateProperty, value); }
        public bool IsBusyIndicationVisible => (bool)GetValue(IsBusyIndicationVisibleProperty);

        private static void OnIsBusyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var indicator = (RadBusyIndicator)d;
            indicator.delay?.Stop();
            if (!(bool)e.NewValue)
            {
                indicator.SetValue(IsBusyIndicationVisiblePropertyKey, false);
                return;
            }
            if (indicator.DisplayAfter <= TimeSpan.Zero)
            {
                indicator.SetValue(IsBusyIndicationVisiblePropertyKey, true);
                return;
            }
            indicator.delay = new System.Windows.Threading.DispatcherTimer { Interval = indicator.DisplayAfter };
            indicator.delay.Tick += (s, a) =>
            {
                indicator.delay.Stop();
                indicator.SetValue(IsBusyIndicationVisiblePropertyKey, indicator.IsBusy);
            };
            indicator.delay.Start();
        }

        private sealed class InverseBooleanConverter : IValueConverter
        {
            public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture) => !(value is bool b && b);
            public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture) => !(value is bool b && b);
        }
    }

    public class RadProgressBar : ProgressBar { }

    public class GroupBox : System.Windows.Controls.GroupBox { }

    public class Label : System.Windows.Controls.Label { }

    public class RadListBox : ListBox { }

    public enum TickPlacement { None, TopLeft, BottomRight, Both }
}
