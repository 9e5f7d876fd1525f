/*
 * Static string helpers: Reverse, a reversible digit encoding used for the stored password
 * (Verschluesseln and Entschluesseln), single-character conversions, and left truncation.
 */
using System;
using System.Linq;
using System.Text;

namespace altatec.Helpers
{
    public class Strings
    {
        public static string Reverse(string input)
        {
            char[] carr = input.ToCharArray();
            Array.Reverse(carr);
            string output = new string(carr);
            return output;
        }

        /// <summary>
        /// Each character becomes three digits: its first byte in Encoding.Default plus one,
        /// zero-padded, then reversed. For example, "A" gives 65+1=66, then "066", then "660". The
        /// output is always three times the input length.
        /// </summary>
        public static string Verschluesseln(string input)
        {
            if (input == string.Empty)
                return string.Empty;

            string In = null;
            string Out = null;
            int x;

            for (int i = 0; i < input.Length; ++i)
            {
                In = input.Substring(i, 1);
                x = Strings.asc(In) + 1;
                In = x.ToString("000");
                In = Reverse(In);
                Out += In;
            }
          
            return Out;
        }

        /// <summary>
        /// Reverses the encoding three digits at a time. For example, "660" becomes "066", 66-1=65,
        /// which gives 'A'. Input that is blank comes back empty. Input whose length is not a
        /// multiple of three, or that is not numeric, comes back unchanged.
        /// </summary>
        public static string Entschluesseln(string input)
        {
            if (input.Trim() == string.Empty)
                return string.Empty;

            if (input.Length % 3 != 0)
                return input;

            string In = null;
            string Out = null;
            char x;

            for (int i = 0; i < input.Length; i += 3)
            {
                In = input.Substring(i, 3);
                In = Reverse(In);
                try {
                    x = Strings.chr(int.Parse(In) - 1);
                    Out += x.ToString();
                }
                catch
                {
                    // Falscher Key
                    return input;
                }
            }
            
            return Out;
        }

        public static char chr(int input) { return (char)input; }

        public static int asc(string input) { return Encoding.Default.GetBytes(input)[0]; }

        /// <summary>
        /// "abcdef" with 3 gives "abc". Input of that length or shorter is returned unchanged.
        /// </summary>
        public static string LeftSubStr(string input, int lenght)
        {
            if (input.Length > lenght)
                return input.Substring(0, lenght);
            else
                return input;
        }
    }
}
