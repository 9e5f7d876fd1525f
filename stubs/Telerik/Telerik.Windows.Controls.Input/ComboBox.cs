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
        public static readonly DependencyProperty CommitModeProperty = DependencyProperty.Register(
            "CommitMode", typeof(string), typeof(RadComboBox), new PropertyMetadata("Immediate"));

        static RadComboBox()
        {
            IsEditableProperty.OverrideMetadata(typeof(RadComboBox), new FrameworkPropertyMetadata(false, OnTemplateChoiceChanged));
        }

        /// <summary>Background of the drop-down list.</summary>
        public Brush PopupBackground { get => (Brush)GetValue(PopupBackgroundProperty); set => SetValue(PopupBackgroundProperty, value); }
        /// <summary>Template used while IsEditable is False (the WPF template when not set).</summary>
        public ControlTemplate NonEditableTemplate { get => (ControlTemplate)GetValue(NonEditableTemplateProperty); set => SetValue(NonEditableTemplateProperty, value); }
        public string CommitMode { get => (string)GetValue(CommitModeProperty); set => SetValue(CommitModeProperty, value); }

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
            if (!combo.IsEditable && combo.NonEditableTemplate != null) combo.Template = combo.NonEditableTemplate;
            else if (combo.IsEditable) combo.ClearValue(TemplateProperty);
        }
    }

    public class RadComboBoxItem : ComboBoxItem { }

    public class RadWatermarkTextBox : TextBox { }

    public class RadSlider : Slider { }
}
