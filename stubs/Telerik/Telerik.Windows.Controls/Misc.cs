// Stands in for Telerik UI for WPF (colour pickers, touch manager, layer container), which is not served here.
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;

namespace Telerik.Windows.Controls
{
    public enum ColorPreset { Office, Apex, Aspect, Civic, Concourse, Equality, Flow, Foundry, Grayscale, Median, Metro, Module, Opulent, Oriel, Origin, Paper, Solstice, Technic, Trek, Urban, Verve, ReallyWebSafe, WebSafe, Standard }

    /// <summary>Picks one colour from a palette shown as a grid of swatches.</summary>
    public class RadColorSelector : ListBox
    {
        public static readonly DependencyProperty SelectedColorProperty = DependencyProperty.Register(
            "SelectedColor", typeof(Color), typeof(RadColorSelector),
            new FrameworkPropertyMetadata(Colors.Black, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnSelectedColorChanged));
        public static readonly DependencyProperty MainPaletteProperty = DependencyProperty.Register(
            "MainPalette", typeof(ColorPreset), typeof(RadColorSelector), new PropertyMetadata(ColorPreset.Office, (d, e) => ((RadColorSelector)d).FillPalette()));
        public static readonly RoutedEvent SelectedColorChangedEvent = EventManager.RegisterRoutedEvent(
            "SelectedColorChanged", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(RadColorSelector));

        public RadColorSelector()
        {
            var panel = new FrameworkElementFactory(typeof(UniformGrid));
            panel.SetValue(UniformGrid.ColumnsProperty, 10);
            ItemsPanel = new ItemsPanelTemplate(panel);
            FillPalette();
        }

        public Color SelectedColor { get => (Color)GetValue(SelectedColorProperty); set => SetValue(SelectedColorProperty, value); }
        public ColorPreset MainPalette { get => (ColorPreset)GetValue(MainPaletteProperty); set => SetValue(MainPaletteProperty, value); }
        public event RoutedEventHandler SelectedColorChanged { add => AddHandler(SelectedColorChangedEvent, value); remove => RemoveHandler(SelectedColorChangedEvent, value); }

        private void FillPalette()
        {
            Items.Clear();
            foreach (var color in typeof(Colors).GetProperties().Select(p => (Color)p.GetValue(null)).Where(c => c.A == 255).Take(140))
                Items.Add(new Border { Width = 14, Height = 14, Margin = new Thickness(1), Background = new SolidColorBrush(color), Tag = color });
        }

        protected override void OnSelectionChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectionChanged(e);
            if (SelectedItem is Border b && b.Tag is Color c) SelectedColor = c;
        }

        private static void OnSelectedColorChanged(DependencyObject d, DependencyPropertyChangedEventArgs e) =>
            ((RadColorSelector)d).RaiseEvent(new RoutedEventArgs(SelectedColorChangedEvent, d));
    }

    /// <summary>A drop-down button whose drop-down is a RadColorSelector.</summary>
    public class RadColorPicker : RadDropDownButton
    {
        public static readonly DependencyProperty SelectedColorProperty = DependencyProperty.Register(
            "SelectedColor", typeof(Color), typeof(RadColorPicker), new FrameworkPropertyMetadata(Colors.Black, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnSelectedColorChanged));
        public static readonly DependencyProperty MainPaletteProperty = DependencyProperty.Register(
            "MainPalette", typeof(ColorPreset), typeof(RadColorPicker), new PropertyMetadata(ColorPreset.Office));

        private readonly RadColorSelector selector = new RadColorSelector();

        public RadColorPicker()
        {
            DropDownContent = selector;
            selector.SetBinding(RadColorSelector.SelectedColorProperty, new System.Windows.Data.Binding("SelectedColor") { Source = this, Mode = System.Windows.Data.BindingMode.TwoWay });
            selector.SetBinding(RadColorSelector.MainPaletteProperty, new System.Windows.Data.Binding("MainPalette") { Source = this });
            Content = new Border { Width = 16, Height = 16, Background = new SolidColorBrush(SelectedColor) };
        }

        public Color SelectedColor { get => (Color)GetValue(SelectedColorProperty); set => SetValue(SelectedColorProperty, value); }
        public ColorPreset MainPalette { get => (ColorPreset)GetValue(MainPaletteProperty); set => SetValue(MainPaletteProperty, value); }

        private static void OnSelectedColorChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var picker = (RadColorPicker)d;
            if (picker.Content is Border b) b.Background = new SolidColorBrush((Color)e.NewValue);
            picker.IsOpen = false;
        }
    }

    /// <summary>A layer laid over the content beside it; it shows what is put into its Content.</summary>
    public class RadLayerContainer : ContentControl { }

    /// <summary>Lays its children out on an ellipse; the first child stands in front, the others shrink towards the back.</summary>
    public class RadCarouselPanel : Panel
    {
        protected override Size MeasureOverride(Size availableSize)
        {
            foreach (UIElement child in InternalChildren) child.Measure(availableSize);
            return new Size(double.IsInfinity(availableSize.Width) ? 0 : availableSize.Width, double.IsInfinity(availableSize.Height) ? 0 : availableSize.Height);
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            int count = InternalChildren.Count;
            double rx = finalSize.Width / 3, ry = finalSize.Height / 6;
            for (int i = 0; i < count; i++)
            {
                var child = InternalChildren[i];
                double angle = 2 * System.Math.PI * i / System.Math.Max(1, count);
                double depth = (System.Math.Cos(angle) + 1) / 2;
                double scale = 0.4 + 0.6 * depth;
                var size = new Size(child.DesiredSize.Width * scale, child.DesiredSize.Height * scale);
                double x = finalSize.Width / 2 + rx * System.Math.Sin(angle) - size.Width / 2;
                double y = finalSize.Height / 2 + ry * System.Math.Cos(angle) - size.Height / 2;
                child.Arrange(new Rect(new Point(x, y), size));
                SetZIndex(child, (int)(depth * 1000));
            }
            return finalSize;
        }
    }
}

namespace Telerik.Windows.Input.Touch
{
    /// <summary>Touch switches of an element; the flags are kept, WPF's own touch handling does the work.</summary>
    public static class TouchManager
    {
        public static readonly DependencyProperty IsTouchScrollEnabledProperty = DependencyProperty.RegisterAttached(
            "IsTouchScrollEnabled", typeof(bool), typeof(TouchManager), new FrameworkPropertyMetadata(true, FrameworkPropertyMetadataOptions.Inherits));
        public static readonly DependencyProperty IsTouchSelectEnabledProperty = DependencyProperty.RegisterAttached(
            "IsTouchSelectEnabled", typeof(bool), typeof(TouchManager), new FrameworkPropertyMetadata(true, FrameworkPropertyMetadataOptions.Inherits));

        public static bool GetIsTouchScrollEnabled(DependencyObject element) => (bool)element.GetValue(IsTouchScrollEnabledProperty);
        public static void SetIsTouchScrollEnabled(DependencyObject element, bool value) => element.SetValue(IsTouchScrollEnabledProperty, value);
        public static bool GetIsTouchSelectEnabled(DependencyObject element) => (bool)element.GetValue(IsTouchSelectEnabledProperty);
        public static void SetIsTouchSelectEnabled(DependencyObject element, bool value) => element.SetValue(IsTouchSelectEnabledProperty, value);
    }
}
