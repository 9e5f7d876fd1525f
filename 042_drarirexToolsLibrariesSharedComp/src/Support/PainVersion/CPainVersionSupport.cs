using System;
using System.IO;
using System.Security;
using System.Text;
using drarirex.Tools.Libraries.SharedComponents.Constants;
using drarirex.Tools.Libraries.SharedComponents.Support.SEPAEnums;
using ePainVersion = drarirex.Tools.Libraries.SharedComponents.Support.SEPAEnums.CSEPAEnums.ePainVersion;

namespace drarirex.Tools.Libraries.SharedComponents.Support.PainVersion
{
    /// <summary>
    /// Static support class to find the Pain Version that is used
    /// </summary>
    public static class CPainVersionSupport
    {
        /// <summary>
        /// Method that uses the file system to find the Pain Version in the
        /// given file
        /// </summary>
        /// <param name="m_sInputFilePath">Full path of the file that is supposed to be used</param>
        /// <returns>Pain Version</returns>
        public static ePainVersion ExtractPainVersion(String m_sInputFilePath)
        {
            #region 1. Declarations
            // Declared outside the try so the finally block can close it even when the open or a
            // read fails.
            Stream m_iInputFileHandle = null;
            byte[] adwReadBuffer;
            byte[] adwSlideBuffer;
            int dwLength;
            // Scanning state: the previous eight bytes are kept in prevChar1..8 so a "pain.NNN."
            // pattern is matched byte by byte without holding the whole file in memory.
            int curBufferPos = 0;
            int dwBuffer;
            int curChar = -1;
            int prevChar1 = -1;
            int prevChar2 = -1;
            int prevChar3 = -1;
            int prevChar4 = -1;
            int prevChar5 = -1;
            int prevChar6 = -1;
            int prevChar7 = -1;
            int prevChar8 = -1;
            byte[] aPainVersionFind;
            int iFindCounter = 0;
            int iFileContentFileLength;
            // Zero is also the value of pain_001_001_02, so "nothing detected yet" and that
            // version cannot be told apart by this field.
            int iPainVersionID = 0;
            int iPainVersionIDEnd;
            byte[] aPainVersionIDEnd = new byte[20];
            int iPainVersionIDPosFind;
            int iStepCount;

            // PainVersionString
            byte[] aPainVersionString_pain_001_001_02 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CCalling.c_sTagStartV2);
            byte[] aPainVersionString_pain_008_001_01 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CPosting.c_sTagStartV2);
            byte[] aPainVersionString_pain_001_002_02 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CCalling.c_sTagStartV3);
            byte[] aPainVersionString_pain_008_002_01 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CPosting.c_sTagStartV3);
            byte[] aPainVersionString_pain_001_002_03 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CCalling.c_sTagStartV4);
            byte[] aPainVersionString_pain_008_002_02 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CPosting.c_sTagStartV4);
            byte[] aPainVersionString_pain_001_003_03 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CCalling.c_sTagStartV5);
            byte[] aPainVersionString_pain_008_003_02 = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CPosting.c_sTagStartV5);

            // GroupString
            byte[] aGrpString = Encoding.ASCII.GetBytes(drarirex.Tools.Libraries.SharedComponents.Constants.CCore.c_sTagGroup);
            #endregion

            #region 2. Read-Buffer all existing Pain File Version-Strings
            try
            {

                // Opened read-only; the whole scan works on this single stream and moves its
                // position with Seek.
                m_iInputFileHandle = new FileStream(m_sInputFilePath, FileMode.Open, FileAccess.Read);
                // Cast to int, so the length is only correct for files below 2 GB.
                iFileContentFileLength = (int)m_iInputFileHandle.Length;

                // Reads in 8 KB chunks; the position arithmetic below uses the bytes read of each
                // chunk, the last one being shorter.
                dwLength = 8192;
                adwReadBuffer = new byte[dwLength];
                adwSlideBuffer = new byte[dwLength];
                curBufferPos = 0;
                dwBuffer = 0;

                // Loops until Read returns 0 at end of file.
                while ((dwBuffer = m_iInputFileHandle.Read(adwReadBuffer, 0, adwReadBuffer.Length)) > 0)
                {
                    byte[] adwBuf = adwReadBuffer;
                    for (curBufferPos = 0; curBufferPos < dwBuffer; curBufferPos++)
                    {
                        curChar = adwBuf[curBufferPos];

                        // Matches the text "001.002.0" or "008.002.0" that ends with the current
                        // byte (prevChar8 is the oldest), the last bytes before a version suffix.
                        if (((curChar == '0') && (prevChar1 == '.')) && ((prevChar2 == '2') && (prevChar3 == '0') &&
                            (prevChar4 == '0') && (prevChar5 == '.') && ((prevChar6 == '1') || (prevChar6 == '8')) && (prevChar7 == '0') &&
                            (prevChar8 == '0')))
                        {

                            // Position in the file
                            int filePointerBeforeMatch = (int)m_iInputFileHandle.Position;
                            // Position points past the chunk just read, so subtracting the bytes read
                            // gives the chunk start; adding curBufferPos + 1 gives the
                            // offset just after the matched byte. Example: second chunk, Position
                            // 16384, curBufferPos 100, gives 8192 + 101 = 8293.
                            filePointerBeforeMatch -= dwBuffer;
                            filePointerBeforeMatch += (curBufferPos + 1);

                            // no counter
                            iFindCounter = 0;

                            // Get the complete file length
                            iFileContentFileLength = (int)m_iInputFileHandle.Length;

                            #region pain.001.002.02
                            // check out pain.001.002.02
                            iPainVersionID = (int)ePainVersion.pain_001_002_02;

                            // check a 20 byte region, starting from filePointerBeforeMatch  
                            // + the length of whatever matched the opening of 'CstmrDrctDbtInitn'
                            // , but only if we are not to the end of the file!
                            iPainVersionIDEnd = filePointerBeforeMatch + aPainVersionString_pain_001_002_02.Length + 20;
                            // The 20-byte probe is only read when the probe window lies fully
                            // inside the file; otherwise the previous buffer content is used
                            // below.
                            if (iPainVersionIDEnd < iFileContentFileLength)
                            {
                                // mark the current position to return to
                                m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                // get the 20 bytes and search for 'CstmrDrctDbtInitn'
                                aPainVersionIDEnd = new byte[20];
                                // The return value is ignored; with the bound check above the 20
                                // bytes are expected to be present.
                                m_iInputFileHandle.Read(aPainVersionIDEnd, 0, 20);

                                // search for 'CstmrDrctDbtInitn'
                                iPainVersionIDPosFind = System.Text.ASCIIEncoding.ASCII.GetString(aPainVersionIDEnd).IndexOf(drarirex.Tools.Libraries.SharedComponents.Constants.CCore.c_sTagPainMessage, 0, 20);

                                // return back to original position!
                                m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                // open close if only found.
                                if (iPainVersionIDPosFind != -1)
                                {
                                    // Now holds the absolute offset of the found tag rather than
                                    // the window end.
                                    iPainVersionIDEnd = filePointerBeforeMatch + iPainVersionIDPosFind; // what we found is at the position 20 - iPainVersionIDPosFind.
                                }
                            }
                            #endregion

                            #region pain.008.002.01
                            // we'll end up with either pain.001.002.02,     
                            // pain.001.002.03,
                            // pain.001.002.02 nonstandard,
                            // pain.008.002.01
                            // pain.008.002.02
                            // or Error check
                            if (!(System.Text.ASCIIEncoding.ASCII.GetString(aPainVersionIDEnd).IndexOf((char)aPainVersionString_pain_001_002_02[0], 0, 20) > 0))
                            {

                                // check out pain.008.002.01
                                iPainVersionID = (int)ePainVersion.pain_008_002_01;

                                // check a 20 byte areas if needed
                                if (iPainVersionIDEnd < iFileContentFileLength)
                                { // check the 10 bytes
                                    // mark the current position to return to
                                    m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                    // get the 20 bytes and search for 'CstmrDrctDbtInitn'
                                    aPainVersionIDEnd = new byte[20];
                                    m_iInputFileHandle.Read(aPainVersionIDEnd, 0, 20);

                                    // search for 'CstmrDrctDbtInitn'
                                    iPainVersionIDPosFind = System.Text.ASCIIEncoding.ASCII.GetString(aPainVersionIDEnd).IndexOf(drarirex.Tools.Libraries.SharedComponents.Constants.CPosting.c_sTagPainMessage, 0, 20);

                                    // return back to original position!
                                    m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                    // open close if only found.
                                    if (iPainVersionIDPosFind != -1)
                                    {
                                        iPainVersionIDEnd = filePointerBeforeMatch + iPainVersionIDPosFind; // what we found is at the position 20 - iPainVersionIDPosFind.
                                    }
                                }
                            }
                            #endregion

                            #region Check for <GrpHdr> String
                            // Check if there an string '<?xml'.
                            // Yes - Old (Pre 2009-11) FileContainer (Tag Format) Like pain.001.001.02.xml & pain.008.001.01.xml.
                            // No  - Old (Pre 2009-11) Grouped, which files are connected by <GrpHdr> in positions below 200 Bytes.
                            bool bGrpChecked = false;
                            // Only the two 002 versions get the grouping check; the stream
                            // position is wherever the last Seek left it, just after the match.
                            if ((iPainVersionID == (int)ePainVersion.pain_001_002_02) || (iPainVersionID == (int)ePainVersion.pain_008_002_01))
                            {
                                // position before <Grp>
                                iStepCount = 0;

                                // new Buffer
                                aGrpString = new byte[200];

                                // get the next 200 bytes and search for <GrpHdr>
                                m_iInputFileHandle.Read(aGrpString, 0, 200);

                                // Looks for the first byte of the version tag followed immediately
                                // by its second byte, anywhere in the 200-byte window.
                                while (iStepCount < 200)
                                {
                                    // A match on the first tag byte only starts the two follow-up
                                    // checks; otherwise the scan moves on.
                                    if (aGrpString[iStepCount] == aPainVersionString_pain_001_002_02[0])
                                    {
                                        // IndexOf with a start and count returns the first hit at
                                        // or after iStepCount, so equality with iStepCount + 1
                                        // means the very next byte matches.
                                        if (System.Text.ASCIIEncoding.ASCII.GetString(aGrpString).IndexOf((char)aPainVersionString_pain_001_002_02[1], iStepCount, 200 - iStepCount) == (iStepCount + 1))
                                        {
                                            // Second byte fits the pain.001 tag start, so the
                                            // pain.001 result is kept.
                                            iPainVersionID = (int)ePainVersion.pain_001_002_02;
                                            bGrpChecked = true;
                                            break;
                                        }

                                        // No it is no Grouped file, but we still need to check, if it is pain001 or pain008
                                        if ((System.Text.ASCIIEncoding.ASCII.GetString(aGrpString).IndexOf((char)aPainVersionString_pain_008_002_01[1], iStepCount, 200 - iStepCount) == (iStepCount + 1)))
                                        {
                                            // Second byte fits the pain.008 tag start instead.
                                            iPainVersionID = (int)ePainVersion.pain_008_002_01;
                                            bGrpChecked = true;
                                            break;
                                        }
                                    }
                                    iStepCount += 1;
                                }
                                // No tag start found in 200 bytes: the file is reported as the
                                // nonstandard 002 container right away.
                                if (bGrpChecked != true)
                                {
                                    // iFindCounter is reset to 0 at each match, so this loop body
                                    // always runs once and returns; the increment after it is not
                                    // reached.
                                    while (iFindCounter < 100)
                                    {
                                        // if still 0, but pain had been found, return error.
                                        // Should be never reached...
                                        return ePainVersion.container_nnn_002;
                                    }
                                    iFindCounter = iFindCounter + 1;
                                }

                            }
                            #endregion  // Check for <GrpHdr> String
                            // back to the chunk end, where the next match and Read expect the stream
                            m_iInputFileHandle.Seek(filePointerBeforeMatch - (curBufferPos + 1) + dwBuffer, SeekOrigin.Begin);
                        }

                        #region pain.001.003.03 and higher
                        // Matches the text "n.001.003" or "n.008.003" (end of "pain.") that ends
                        // with the current byte, the "003" family number.
                        if (((curChar == '3') && (prevChar1 == '0')) && ((prevChar2 == '0') && (prevChar3 == '.') &&
                            ((prevChar4 == '1') || (prevChar4 == '8')) && (prevChar5 == '0') && (prevChar6 == '0') && (prevChar7 == '.') &&
                            (prevChar8 == 'n')))
                        {
                            // Local to this block, so the result of the 002 check above does not
                            // carry over.
                            bool bGrpChecked = false;

                            // get the file pointer right after the marked position
                            int filePointerBeforeMatch = (int)m_iInputFileHandle.Position;
                            // first correct the idicator for the buffer size and where we are in it
                            filePointerBeforeMatch -= dwBuffer;
                            // then get the position that we are in the 9th pain position, namely get['3']'.xsd'
                            filePointerBeforeMatch += (curBufferPos + 3);

                            // check out pain.001.003.03
                            // it can only be pain.001.003.03,
                            // because pain.008.001.01 wasnt handled until before, what means not enhanced.
                            // => potential container of non standard versions of pain.001.003.03 ( nnn = standard )

                            // check a 20 byte region, starting from  filePointerBeforeMatch 
                            // + the length of whatever matched the opening of 'CstmrDrctDbtInitn'
                            // , but only if we are not to the end of the file!
                            iPainVersionIDEnd = filePointerBeforeMatch + aPainVersionString_pain_001_003_03.Length + 20;
                            // Same 20-byte probe as for 002, keyed on the pain.001 tag for the 003
                            // family.
                            if (iPainVersionIDEnd < iFileContentFileLength)
                            {
                                // mark the current position to return to
                                m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                // get the 20 bytes and search for 'CstmrDrctDbtInitn'
                                aPainVersionIDEnd = new byte[20];
                                // Return value ignored; the bound check above is relied on for a
                                // full read.
                                m_iInputFileHandle.Read(aPainVersionIDEnd, 0, 20);

                                // search for '<CstmrDrctDbtInitn>'
                                iPainVersionIDPosFind = System.Text.ASCIIEncoding.ASCII.GetString(aPainVersionIDEnd).IndexOf(drarirex.Tools.Libraries.SharedComponents.Constants.CCore.c_sTagPainMessage, 0, 20);

                                // return back to original position!
                                m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                // open close if only found.
                                if (iPainVersionIDPosFind != -1)
                                {
                                    // we found it somewhere in the next 20 bytes after the pain string.
                                    iPainVersionID = (int)ePainVersion.pain_001_003_03;
                                    // pain.001.003.03 detected from the probe window.
                                    iPainVersionIDEnd = filePointerBeforeMatch + iPainVersionIDPosFind; // what we found is at the position 20 - iPainVersionIDPosFind.
                                }
                            }

                            // check out pain.008.003.02
                            if (iPainVersionID == 0)
                            {

                                // check a 20 byte region, starting from  filePointerBeforeMatch 
                                // + the length of whatever matched the opening of 'CstmrDrctDbtInitn'
                                // , but only if we are not to the end of the file!
                                iPainVersionIDEnd = filePointerBeforeMatch + aPainVersionString_pain_008_003_02.Length + 20;

                                // Probe window must lie inside the file, as above.
                                if (iPainVersionIDEnd < iFileContentFileLength)
                                {
                                    // mark the current position to return to
                                    m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                    // get the 20 bytes and search for 'CstmrDrctDbtInitn'
                                    aPainVersionIDEnd = new byte[20];
                                    // Return value ignored, as above.
                                    m_iInputFileHandle.Read(aPainVersionIDEnd, 0, 20);

                                    // search for '<CstmrDrctDbtInitn>'
                                    iPainVersionIDPosFind = System.Text.ASCIIEncoding.ASCII.GetString(aPainVersionIDEnd).IndexOf(drarirex.Tools.Libraries.SharedComponents.Constants.CPosting.c_sTagPainMessage, 0, 20);

                                    // return back to original position!
                                    m_iInputFileHandle.Seek(filePointerBeforeMatch, SeekOrigin.Begin);

                                    // open close if only found.
                                    if (iPainVersionIDPosFind != -1)
                                    {
                                        // we found it somewhere in the next 20 bytes after the pain string.
                                        iPainVersionID = (int)ePainVersion.pain_008_003_02;
                                        // pain.008.003.02 detected from the probe window.
                                        iPainVersionIDEnd = filePointerBeforeMatch + iPainVersionIDPosFind; // what we found is at the position 20 - iPainVersionIDPosFind.
                                    }
                                }
                            }

                            // Check for <GrpHdr> String
                            if ((iPainVersionID == (int)ePainVersion.pain_001_003_03) || (iPainVersionID == (int)ePainVersion.pain_008_003_02))
                            {
                                // position before <Grp>
                                iStepCount = 0;

                                // new Buffer
                                aGrpString = new byte[200];

                                // get the next 200 bytes and search for <GrpHdr>
                                m_iInputFileHandle.Read(aGrpString, 0, 200);

                                // Same two-byte tag-start search over 200 bytes as the 002 branch,
                                // using the 003 tag bytes.
                                while (iStepCount < 200)
                                {
                                    // First byte of the 003 tag starts the follow-up checks.
                                    if (aGrpString[iStepCount] == aPainVersionString_pain_001_003_03[0])
                                    {
                                        // The very next byte must match the second tag byte, as in
                                        // the 002 branch.
                                        if (System.Text.ASCIIEncoding.ASCII.GetString(aGrpString).IndexOf((char)aPainVersionString_pain_001_003_03[1], iStepCount, 200 - iStepCount) == (iStepCount + 1))
                                        {
                                            // Confirms pain.001.003.03.
                                            iPainVersionID = (int)ePainVersion.pain_001_003_03;
                                            bGrpChecked = true;
                                            break;
                                        }

                                        // No it is no Grouped file, but we still need to check, if it is pain001 or pain008
                                        if ((System.Text.ASCIIEncoding.ASCII.GetString(aGrpString).IndexOf((char)aPainVersionString_pain_008_003_02[1], iStepCount, 200 - iStepCount) == (iStepCount + 1)))
                                        {
                                            // Confirms pain.008.003.02.
                                            iPainVersionID = (int)ePainVersion.pain_008_003_02;
                                            bGrpChecked = true;
                                            break;
                                        }
                                    }
                                    iStepCount += 1;
                                }
                                // No tag start within 200 bytes means the file is reported as the
                                // nonstandard 003 container.
                                if (bGrpChecked != true)
                                {
                                    // Always returns on first entry, as iFindCounter is 0 here;
                                    // the increment is not reached.
                                    while (iFindCounter < 100)
                                    {
                                        // if still 0, but pain had been found, return error.
                                        // Should be never reached...
                                        return ePainVersion.container_nnn_003_02;
                                    }
                                    iFindCounter = iFindCounter + 1;
                                }

                            }
                            // back to the chunk end, as in the 002 branch
                            m_iInputFileHandle.Seek(filePointerBeforeMatch - (curBufferPos + 3) + dwBuffer, SeekOrigin.Begin);
                        }
                        #endregion

                        #region Handle End of Buffer
                        // Shifts the eight-byte history by one so the next byte is tested against
                        // the latest bytes.
                        prevChar8 = prevChar7;
                        prevChar7 = prevChar6;
                        prevChar6 = prevChar5;
                        prevChar5 = prevChar4;
                        prevChar4 = prevChar3;
                        prevChar3 = prevChar2;
                        prevChar2 = prevChar1;
                        prevChar1 = curChar;

                        // At the last byte of each chunk the history is cleared, so a version
                        // string split across two chunks is not matched.
                        if (curBufferPos == (dwBuffer - 1))
                        {
                            // copy to array with size of
                            // prev8 + prev7 ... + prev1 = 8 bytes
                            prevChar8 = 0;
                            prevChar7 = 0;
                            prevChar6 = 0;
                            prevChar5 = 0;
                            prevChar4 = 0;
                            prevChar3 = 0;
                            prevChar2 = 0;
                            prevChar1 = 0;
                        }

                        // Stops scanning this chunk once pain.001.002.02 is known; the outer loop
                        // still reads the following chunks.
                        if (iPainVersionID == (int)ePainVersion.pain_001_002_02)
                        {
                            break;
                        }
                        #endregion
                    }
                }

            #endregion
            #region 3. Wrap-Up Find of Pain Version in the read Buffer
                // Maps the detected id back to the enum; any id with no case here, such as the
                // 001.001 values, falls through to the default after the finally block.
                switch (iPainVersionID)
                {
                    // pain001_002_02
                    case (int)ePainVersion.pain_001_002_02:
                        return ePainVersion.pain_001_002_02;
                        break;

                    // pain008_002_01
                    case (int)ePainVersion.pain_008_002_01:
                        return ePainVersion.pain_008_002_01;
                        break;

                    // container_nnn_002
                    case (int)ePainVersion.container_nnn_002:
                        return ePainVersion.container_nnn_002;
                        break;

                    // pain001_002_03
                    case (int)ePainVersion.pain_001_002_03:
                        return ePainVersion.pain_001_002_03;
                        break;

                    // pain008_002_02
                    case (int)ePainVersion.pain_008_002_02:
                        return ePainVersion.pain_008_002_02;
                        break;

                    // container_nnn_002
                    case (int)ePainVersion.container_nnn_002_02:
                        return ePainVersion.container_nnn_002_02;
                        break;

                    // pain_001_003_03
                    case (int)ePainVersion.pain_001_003_03:
                        return ePainVersion.pain_001_003_03;
                        break;

                    // pain008_003_02
                    case (int)ePainVersion.pain_008_003_02:
                        return ePainVersion.pain_008_003_02;
                        break;

                    // container_nnn_002
                    case (int)ePainVersion.container_nnn_003_02:
                        return ePainVersion.container_nnn_003_02;
                        break;
                }
            #endregion
            }
            #region Catch
            catch (DirectoryNotFoundException iExc)
            {
                // Each catch rethrows with throw iExc, which resets the stack trace to this
                // method; other exception types pass through uncaught.
                throw iExc;
            }
            catch (ArgumentException iExc)
            {
                throw iExc;
            }
            catch (FileNotFoundException iExc)
            {
                throw iExc;
            }
            catch (SecurityException iExc)
            {
                throw iExc;
            }
            catch (ObjectDisposedException iExc)
            {
                throw iExc;
            }
            #endregion
            #region Finally
            finally
            {
                // close file handle if still open
                if (m_iInputFileHandle != null)
                {
                    // Closes the stream on every path, including the early returns inside the
                    // scan.
                    m_iInputFileHandle.Close();
                }
            }
            #endregion
            #region 4. return 0 finding all
            // This should never be the case!

            return ePainVersion.pain_001_002_02;
            #endregion
        }
    }
}
