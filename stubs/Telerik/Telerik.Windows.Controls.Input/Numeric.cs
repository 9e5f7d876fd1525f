// Stands in for Telerik UI for WPF (RadNumericUpDown, RadMaskedDateTimeInput, RadMaskedNumericInput), which is not served here.
// Each is a WPF TextBox that parses its text into Value and shows Value formatted.
using System;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Telerik.Windows;

namespace Telerik.Windows.Controls
{
    public class RadNumericUpDown : TextBox
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(
            "Value", typeof(double?), typeof(RadNumericUpDown),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnValueChanged, CoerceValue));
        public static readonly DependencyProperty MinimumProperty = DependencyProperty.Register(
            "Minimum", typeof(double), typeof(RadNumericUpDown), new PropertyMetadata(0d, (d, e) => d.CoerceValue(ValueProperty)));
        public static readonly DependencyProperty MaximumProperty = DependencyProperty.Register(
            "Maximum", typeof(double), typeof(RadNumericUpDown), new PropertyMetadata(100d, (d, e) => d.CoerceValue(ValueProperty)));
        public static readonly DependencyProperty SmallChangeProperty = DependencyProperty.Register(
            "SmallChange", typeof(double), typeof(RadNumericUpDown), new PropertyMetadata(1d));
        public static readonly DependencyProperty IsIntegerProperty = DependencyProperty.Register(
            "IsInteger", typeof(bool), typeof(RadNumericUpDown), new PropertyMetadata(false, (d, e) => ((RadNumericUpDown)d).ShowValue()));
        public static readonly DependencyProperty NumberDecimalDigitsProperty = DependencyProperty.Register(
            "NumberDecimalDigits", typeof(int), typeof(RadNumericUpDown), new PropertyMetadata(2, (d, e) => ((RadNumericUpDown)d).ShowValue()));
        public static readonly RoutedEvent ValueChangedEvent = EventManager.RegisterRoutedEvent(
            "ValueChanged", RoutingStrategy.Bubble, typeof(RadRangeBaseValueChangedEventHandler), typeof(RadNumericUpDown));

        public double? Value { get => (double?)GetValue(ValueProperty); set => SetValue(ValueProperty, value); }
        public double Minimum { get => (double)GetValue(MinimumProperty); set => SetValue(MinimumProperty, value); }
        public double Maximum { get => (double)GetValue(MaximumProperty); set => SetValue(MaximumProperty, value); }
        public double SmallChange { get => (double)GetValue(SmallChangeProperty); set => SetValue(SmallChangeProperty, value); }
        public bool IsInteger { get => (bool)GetValue(IsIntegerProperty); set => SetValue(IsIntegerProperty, value); }
        public int NumberDecimalDigits { get => (int)GetValue(NumberDecimalDigitsProperty); set => SetValue(NumberDecimalDigitsProperty, value); }

        public event RadRangeBaseValueChangedEventHandler ValueChanged { add => AddHandler(ValueChangedEvent, value); remove => RemoveHandler(ValueChangedEvent, value); }

        private int Digits => IsInteger ? 0 : NumberDecimalDigits;

        private static object CoerceValue(DependencyObject d, object value)
        {
            var box = (RadNumericUpDown)d;
            if (!(value is double v)) return value;
            v = Math.Max(box.Minimum, Math.Min(box.Maximum, v));
            return Math.Round(v, box.Digits);
        }

        private static void OnValueChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var box = (RadNumericUpDown)d;
            box.ShowValue();
            box.RaiseEvent(new RadRangeBaseValueChangedEventArgs(ValueChangedEvent, (double?)e.OldValue, (double?)e.NewValue));
        }

        private void ShowValue() => Text = Value?.ToString("F" + Digits, CultureInfo.CurrentCulture) ?? "";

        private void Commit()
        {
            if (string.IsNullOrWhiteSpace(Text)) Value = null;
            else if (double.TryParse(Text, NumberStyles.Number, CultureInfo.CurrentCulture, out var parsed)) Value = parsed;
            ShowValue();
        }

        protected override void OnLostKeyboardFocus(KeyboardFocusChangedEventArgs e)
        {
            Commit();
            base.OnLostKeyboardFocus(e);
        }

        protected override void OnPreviewKeyDown(KeyEventArgs e)
        {
            if (e.Key == Key.Up || e.Key == Key.Down)
            {
                Commit();
                Value = (Value ?? Minimum) + (e.Key == Key.Up ? SmallChange : -SmallChange);
                e.Handled = true;
            }
            else if (e.Key == Key.Enter)
            {
                Commit();
            }
            base.OnPreviewKeyDown(e);
        }

        protected override void OnMouseWheel(MouseWheelEventArgs e)
        {
            if (IsKeyboardFocusWithin)
            {
                Value = (Value ?? Minimum) + (e.Delta > 0 ? SmallChange : -SmallChange);
                e.Handled = true;
            }
            base.OnMouseWheel(e);
        }
    }

    /// <summary>A TextBox whose text is read into Value through Mask; ValueChanged follows each change of Value.</summary>
    public abstract class RadMaskedInputBase : TextBox
    {
        public static readonly DependencyProperty MaskProperty = DependencyProperty.Register(
            "Mask", typeof(string), typeof(RadMaskedInputBase), new PropertyMetadata(null, (d, e) => ((RadMaskedInputBase)d).ShowValue()));
        public static readonly RoutedEvent ValueChangedEvent = EventManager.RegisterRoutedEvent(
            "ValueChanged", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadMaskedInputBase));

        protected bool Showing;

        public string Mask { get => (string)GetValue(MaskProperty); set => SetValue(MaskProperty, value); }
        public event RadRoutedEventHandler ValueChanged { add => AddHandler(ValueChangedEvent, value); remove => RemoveHandler(ValueChangedEvent, value); }

        protected abstract void ShowValue();
        protected abstract void ReadText();

        protected void OnValueChangedCore()
        {
            if (!IsKeyboardFocusWithin) ShowValue();
            RaiseEvent(new RadRoutedEventArgs(ValueChangedEvent, this));
        }

        protected override void OnTextChanged(TextChangedEventArgs e)
        {
            base.OnTextChanged(e);
            if (!Showing) ReadText();
        }

        protected override void OnLostKeyboardFocus(KeyboardFocusChangedEventArgs e)
        {
            base.OnLostKeyboardFocus(e);
            ShowValue();
        }

        protected void SetTextQuietly(string text)
        {
            Showing = true;
            try { Text = text; }
            finally { Showing = false; }
        }
    }

    public class RadMaskedDateTimeInput : RadMaskedInputBase
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(
            "Value", typeof(DateTime?), typeof(RadMaskedDateTimeInput),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((RadMaskedDateTimeInput)d).OnValueChangedCore()));

        public DateTime? Value { get => (DateTime?)GetValue(ValueProperty); set => SetValue(ValueProperty, value); }

        private string Format => string.IsNullOrEmpty(Mask) ? "g" : Mask;

        protected override void ShowValue() => SetTextQuietly(Value?.ToString(Format, CultureInfo.CurrentCulture) ?? "");

        protected override void ReadText()
        {
            if (string.IsNullOrWhiteSpace(Text)) { Value = null; return; }
            if (DateTime.TryParseExact(Text.Trim(), Format, CultureInfo.CurrentCulture, DateTimeStyles.None, out var exact))
            {
                // A mask of time only keeps the date part of the former value.
                Value = Format.IndexOfAny(new[] { 'd', 'M', 'y' }) < 0 && Value.HasValue ? Value.Value.Date + exact.TimeOfDay : exact;
            }
            else if (DateTime.TryParse(Text, CultureInfo.CurrentCulture, DateTimeStyles.None, out var loose))
            {
                Value = loose;
            }
        }
    }

    public class RadMaskedNumericInput : RadMaskedInputBase
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(
            "Value", typeof(double?), typeof(RadMaskedNumericInput),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((RadMaskedNumericInput)d).OnValueChangedCore()));

        public double? Value { get => (double?)GetValue(ValueProperty); set => SetValue(ValueProperty, value); }

        /// <summary>Mask "#10" allows ten digits before the separator, "#10.2" two after it.</summary>
        private int Decimals
        {
            get
            {
                var mask = Mask ?? "";
                int dot = mask.IndexOf('.');
                return dot >= 0 && int.TryParse(mask.Substring(dot + 1), out var n) ? n : 0;
            }
        }

        protected override void ShowValue() => SetTextQuietly(Value?.ToString("F" + Decimals, CultureInfo.CurrentCulture) ?? "");

        protected override void ReadText()
        {
            if (string.IsNullOrWhiteSpace(Text)) { Value = null; return; }
            if (double.TryParse(Text, NumberStyles.Number, CultureInfo.CurrentCulture, out var parsed)) Value = Math.Round(parsed, Decimals);
        }

        protected override void OnPreviewTextInput(TextCompositionEventArgs e)
        {
            var separator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            if (!e.Text.All(c => char.IsDigit(c) || c == '-' || (Decimals > 0 && separator.IndexOf(c) >= 0))) e.Handled = true;
            base.OnPreviewTextInput(e);
        }
    }


}
