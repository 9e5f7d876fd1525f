// Stands in for Telerik UI for WPF (RadComboBox, RadWatermarkTextBox, RadSlider), which is not served here.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Telerik.Windows.Controls
{
    public class RadComboBox : ComboBox
    {
        public static readonly DependencyProperty PopupBackgroundProperty = DependencyProperty.Register(
            "PopupBackground", typeof(Brush), typeof(RadComboBox), new PropertyMetadata(null, OnPopupBackgroundChanged));
        public static readonly DependencyProperty NonEditableTemplateProperty = DependencyProperty.Register(
            "NonEditableTemplate", typeof(ControlTemplate), typeof(RadComboBox), new PropertyMetadata(null, OnTemplateChoiceChanged));
        public static readonly DependencyProperty EditableTemplateProperty = DependencyProperty.Register(
            "EditableTemplate", typeof(ControlTemplate), typeof(RadComboBox), new PropertyMetadata(null, OnTemplateChoiceChanged));
        public static readonly DependencyProperty CommitModeProperty = DependencyProperty.Register(
            "CommitMode", typeof(string), typeof(RadComboBox), new PropertyMetadata("Immediate"));
        public static readonly DependencyProperty EmptyTextProperty = DependencyProperty.Register(
            "EmptyText", typeof(string), typeof(RadComboBox), new PropertyMetadata(null));

        static RadComboBox()
        {
            IsEditableProperty.OverrideMetadata(typeof(RadComboBox), new FrameworkPropertyMetadata(false, OnTemplateChoiceChanged));
        }

        /// <summary>Background of the drop-down list.</summary>
        public Brush PopupBackground { get => (Brush)GetValue(PopupBackgroundProperty); set => SetValue(PopupBackgroundProperty, value); }
        /// <summary>Template used while IsEditable is False (the WPF template when not set).</summary>
        public ControlTemplate NonEditableTemplate { get => (ControlTemplate)GetValue(NonEditableTemplateProperty); set => SetValue(NonEditableTemplateProperty, value); }
        /// <summary>Template used while IsEditable is True (the WPF template when not set).</summary>
        public ControlTemplate EditableTemplate { get => (ControlTemplate)GetValue(EditableTemplateProperty); set => SetValue(EditableTemplateProperty, value); }
        public string CommitMode { get => (string)GetValue(CommitModeProperty); set => SetValue(CommitModeProperty, value); }
        public string EmptyText { get => (string)GetValue(EmptyTextProperty); set => SetValue(EmptyTextProperty, value); }

        protected override DependencyObject GetContainerForItemOverride() => new RadComboBoxItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is ComboBoxItem;

        protected override void PrepareContainerForItemOverride(DependencyObject element, object item)
        {
            base.PrepareContainerForItemOverride(element, item);
            if (PopupBackground != null && element is ComboBoxItem container && container.ReadLocalValue(BackgroundProperty) == DependencyProperty.UnsetValue)
                container.Background = PopupBackground;
        }

        private static void OnPopupBackgroundChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var combo = (RadComboBox)d;
            foreach (var item in combo.Items)
                if (combo.ItemContainerGenerator.ContainerFromItem(item) is ComboBoxItem container)
                    container.Background = (Brush)e.NewValue;
        }

        private static void OnTemplateChoiceChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var combo = (RadComboBox)d;
            var chosen = combo.IsEditable ? combo.EditableTemplate : combo.NonEditableTemplate;
            if (chosen != null) combo.Template = chosen;
        }
    }

    public class RadComboBoxItem : ComboBoxItem { }

    /// <summary>A TextBox that shows WatermarkContent while it is empty and unfocused.</summary>
    public class RadWatermarkTextBox : TextBox
    {
        public static readonly DependencyProperty WatermarkContentProperty = DependencyProperty.Register(
            "WatermarkContent", typeof(object), typeof(RadWatermarkTextBox), new PropertyMetadata(null, (d, e) => ((RadWatermarkTextBox)d).UpdateWatermark()));

        private bool showingWatermark;

        public object WatermarkContent { get => GetValue(WatermarkContentProperty); set => SetValue(WatermarkContentProperty, value); }

        protected override void OnGotKeyboardFocus(System.Windows.Input.KeyboardFocusChangedEventArgs e)
        {
            base.OnGotKeyboardFocus(e);
            UpdateWatermark();
        }

        protected override void OnLostKeyboardFocus(System.Windows.Input.KeyboardFocusChangedEventArgs e)
        {
            base.OnLostKeyboardFocus(e);
            UpdateWatermark();
        }

        protected override void OnTextChanged(TextChangedEventArgs e)
        {
            base.OnTextChanged(e);
            UpdateWatermark();
        }

        private void UpdateWatermark()
        {
            bool show = string.IsNullOrEmpty(Text) && !IsKeyboardFocused && WatermarkContent != null;
            if (show == showingWatermark) return;
            showingWatermark = show;
            if (show)
                Background = new VisualBrush(new TextBlock { Text = WatermarkContent.ToString(), Foreground = Brushes.Gray, Margin = new Thickness(3, 0, 0, 0) })
                { AlignmentX = AlignmentX.Left, Stretch = Stretch.None };
            else
                ClearValue(BackgroundProperty);
        }
    }

    public class RadSlider : Slider { }
}
