using System;
using System.Globalization;
using System.Windows.Data;

namespace altatec.MVVM.Converter
{
        public class NumberToNumberConverter : IMultiValueConverter
        {
            public object Convert(object[] values, Type targetType,
               object parameter, CultureInfo culture)
            {
                // Every value must be a boxed double, because unboxing an int throws
                // InvalidCastException. Each operator starts from 0: "+" with 2 and 3 gives 5, "-"
                // with 5 and 3 gives -8. An unknown parameter returns 0.
                double erg = 0;
                switch ((string)parameter)
                {
                    case "+":
                        foreach (var value in values)
                        {
                            erg += (double)value;
                        }
                        break;
                    case "-":
                        foreach (var value in values)
                        {
                            erg -= (double)value;
                        }
                        break;
                    case "*":
                        foreach (var value in values)
                        {
                            erg *= (double)value;
                        }
                        break;
                    case "/":
                        foreach (var value in values)
                        {
                            erg /= (double)value;
                        }
                        break;
                }

            return erg;
            }

            public object[] ConvertBack(object value, Type[] targetTypes,
               object parameter, CultureInfo culture)
            {
                return null;
            }
        }
}
