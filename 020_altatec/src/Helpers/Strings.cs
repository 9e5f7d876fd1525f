/*
 * Small string helpers plus a reversible character encoding. Each character becomes its byte value
 * plus one, written as three digits in reverse order, and Entschluesseln undoes that.
 */
using System;
using System.Linq;
using System.Text;

namespace altatec.Helpers {
    public class Strings {
        public static char chr(int input)
        {
            return (char)input;
        }

        public static int asc(string input)
        {
            // Only the first byte of the encoded input counts, so a multibyte character yields
            // just its lead byte.
            return  Encoding.Default.GetBytes(input)[0];
        }

        public static string Reverse(string input)
        {
            char[] arr = input.ToCharArray();
            Array.Reverse(arr);
            string reverseTest = new string(arr);
            return reverseTest;
        }

        public static string Verschluesseln(string input)
        {
            string substring;
            string output = null;
            for (int i = 0; i < input.Length; i++)
            {
                substring = input.Substring(i, 1);
                // For example, 'A' is byte 65, so 66 is written as "066" and reversed to "660".
                int test = Strings.asc(substring) + 1;
                substring = test.ToString("000");
                substring = Strings.Reverse(substring);
                output = output + substring;
            }
            return output;
        }
        public static string Entschluesseln(string input)
        {
            string substring;
            string output = null;
            char temp;
            // Reads three-digit groups, so the input length must be a multiple of three; an empty
            // input returns null, just as it does in Verschluesseln.
            for (int i = 0; i < input.Length; i = i + 3)
            {
                substring = input.Substring(i, 3);
                substring = Strings.Reverse(substring);
                temp = Strings.chr(int.Parse(substring) - 1);
                output = output + temp;
            }
            return output;
        }

        public static string LeftSubStr(string input, int lenght)
        {
            if (input.Length > lenght)
                return input.Substring(0, lenght);
            else
                return input;
        }

    }
}
