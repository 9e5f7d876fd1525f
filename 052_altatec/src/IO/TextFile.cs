/*
 * Text file helpers for whole files and single lines; each method opens, uses and closes its own
 * reader or writer. ReadFile and ReadLine read with Encoding.Default and return an empty string
 * for a missing file. WriteLine reads the whole file, splits it on CRLF, changes one 1-based line
 * and writes everything back.
 */
using System;
using System.IO;
using System.Text;

namespace altatec.IO
{
    public class TextFile
    {
        public string ReadFile(string sFilename)
        {
            string rString = ""; 
            if (File.Exists(sFilename)) 
            {
                StreamReader sr = new StreamReader(sFilename, System.Text.Encoding.Default);
                rString = sr.ReadToEnd();
                sr.Close();
            }
            return rString;
        }

        public void WriteFile( string sFilename, string sLines )
        {
            // Overwrites any existing file; Append below adds to the end instead.
            StreamWriter sr = new StreamWriter(sFilename);
            sr.Write(sLines);
            sr.Close();
        }

        public void Append( string sFilename, string sLines )
        {
            StreamWriter sr = new StreamWriter(sFilename, true);
            sr.Write(sLines);
            sr.Close();
        }

        /// <summary>
        /// iLine is 1-based. For a file with two lines and iLine 3, reading stops at count 2 and
        /// returns an empty string. An iLine of 0 or less also returns an empty string.
        /// </summary>
        public string ReadLine(string sFilename, int iLine)
        {
            string rString = "";
            float count = 0;
            if (File.Exists(sFilename))
            {
                StreamReader sr = new StreamReader(sFilename, System.Text.Encoding.Default);
                
                while (sr.EndOfStream == false && count < iLine)
                {
                    count++;
                    rString = sr.ReadLine();
                }
                sr.Close();

                if (count < iLine)
                    rString = "";
            }

            return rString;
        }

        public void WriteLine(string sFilename, int iLine, string sLines, bool bReplace)
        {
            string file = "";
            if (File.Exists(sFilename))
            {
                StreamReader sr = new StreamReader(sFilename, System.Text.Encoding.Default);
                file = sr.ReadToEnd();
                sr.Close();
            }

            string[] separator = { "\r\n" };
            // Only "\r\n" separates lines. A missing or empty file yields a single empty line.
            string[] sLinesOld = file.Split(separator, StringSplitOptions.None);
            
            if (sLinesOld.Length >= iLine)
            {
                // When bReplace is false, sLines is inserted as a new line before line iLine.
                if (!bReplace)
                    sLinesOld[iLine - 1] = sLines + "\r\n" + sLinesOld[iLine - 1];
                else
                    sLinesOld[iLine - 1] = sLines;
                    
                file = "";
                for (int i = 0; i < sLinesOld.Length - 1; i++)
                {
                    file += sLinesOld[i];
                    file += "\r\n";
                }
                file += sLinesOld[sLinesOld.Length-1];
            }
            else
            {
                for (int i = 0; i < iLine - sLinesOld.Length; i++)
                    file += "\r\n";
                file += sLines;
            }

            StreamWriter sr2 = new StreamWriter(sFilename);
            sr2.Write(file);
            sr2.Close();
        }
    }
}
