/*
 * Splits text into command-line style arguments, reading one line at a time. Spaces separate
 * tokens, and single or double quotes group text that contains spaces. The quote characters
 * themselves are dropped, so the line a "b c" d yields a, b c and d.
 */
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace altatec.Options {
  public abstract class ArgumentSource {
    public abstract string[] GetNames();

    public abstract string Description {
      get;
    }

    public abstract bool GetArguments(string value, out IEnumerable<string> replacement);

    protected ArgumentSource() {
    }

    public static IEnumerable<string> GetArgumentsFromFile(string file) {
      // The file is opened at call time but read lazily. It is closed in the finally block once
      // enumeration finishes or the enumerator is disposed.
      return GetArguments(File.OpenText(file), true);
    }

    public static IEnumerable<string> GetArguments(TextReader reader) {
      return GetArguments(reader, false);
    }

    static IEnumerable<string> GetArguments(TextReader reader, bool close) {
      try {
        string line;
        StringBuilder arg = new StringBuilder();

        while ((line = reader.ReadLine()) != null) {
          int len = line.Length;

          for (int i = 0; i < len; i++) {
            char c = line[i];
            if (c == '"' || c == '\'') {
              char end = c;

              // This loop advances the shared index. An unclosed quote therefore consumes the rest
              // of the line, and x"y z" joins into the single token xy z.
              for (i++; i < len; i++) {
                c = line[i];

                if (c == end) {
                  break;
                }

                arg.Append(c);
              }
            } else if (c == ' ') {
              if (arg.Length > 0) {
                yield return arg.ToString();
                arg.Length = 0;
              }
            } else {
              arg.Append(c);
            }
          }

          // Tokens end at the line end, so a quote never spans two lines.
          if (arg.Length > 0) {
            yield return arg.ToString();
            arg.Length = 0;
          }
        }
      }
      finally {
        if (close) reader.Close();
      }
    }
  }
}
