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
                // InvalidCastException. "+" starts from 0: "+" with 2 and 3 gives 5. "*" starts
                // from 1. "-" and "/" take the first value and subtract or divide by the rest: "-"
                // with 5 and 3 gives 2. An unknown parameter returns 0.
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
                        erg = values.Length > 0 ? (double)values[0] : 0;
                        for (int i = 1; i < values.Length; i++)
                        {
                            erg -= (double)values[i];
                        }
                        break;
                    case "*":
                        erg = 1;
                        foreach (var value in values)
                        {
                            erg *= (double)value;
                        }
                        break;
                    case "/":
                        erg = values.Length > 0 ? (double)values[0] : 0;
                        for (int i = 1; i < values.Length; i++)
                        {
                            erg /= (double)values[i];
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
