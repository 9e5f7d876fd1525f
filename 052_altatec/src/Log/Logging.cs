/*
 * Writes leveled log lines to a file and keeps recent messages in memory. Every public level
 * method, with or without an exception, goes through writeLog. It formats the line with time and
 * upper-cased level and appends it to Directory\FileName. It also feeds the bare message to a
 * ten-entry queue and, once AddListBox has been called, to the caller's list. File errors are
 * caught and printed to the console, so a failed write does not reach the caller.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace altatec.Log
{
    public sealed class Logging
    {
        /// <summary>
        /// Each level name becomes the upper-cased tag in a line, so Level.warning is written as
        /// WARNING.
        /// </summary>
        enum Level { debug, info, notice, warning, error, log, fatal, panic }

        public String Directory { get; private set; }
        public String FileName { get; private set; }

        List<String> listBox;

        private Queue<String> lastEntries = new Queue<String>();
        /// <summary>
        /// Cap on lastEntries: when ten messages are held, the oldest is dropped before the next
        /// one is added.
        /// </summary>
        private int maxHistory = 10;

        public Logging(String logDirectory, String logFilename)
        {
            Directory = logDirectory;
            FileName = logFilename;
        }

        private void writeLog(String message, Exception e, Level level)
        {
            // The queue and the list get the bare message; only the file line carries time and
            // level.
            String lifsm = getFormattedMessage(message, level);
            addToQueue(message);

            String filename = DateTime.Now.ToString("yyyy-MM-dd") + "_" + FileName;
            try
            {
                // The file is opened, appended to and closed on each call. Of an exception only
                // its Message is written, not its type or stack trace.
                StreamWriter logger = File.AppendText(Directory + "\\" + FileName);

                logger.WriteLine(lifsm);

				if (e != null) logger.WriteLine(e.Message);
                logger.Close();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }

            if (listBox != null)
                listBox.Add(message);
        }

        private void addToQueue(String Message)
        {
            if (lastEntries.Count >= maxHistory)
                lastEntries.Dequeue();

            lastEntries.Enqueue(Message);
        }

        private String getFormattedMessage(String message, Level level)
        {
            return DateTime.Now.ToString("yyyy.MM.dd HH:mm") + " " + level.ToString().ToUpper() + ": " + message;
        }

        public void DEBUG(String message, Exception e)
        {
            writeLog(message, e, Level.debug);
        }

        public void DEBUG(String message)
        {
            DEBUG(message, null);
        }

        public void INFO(String message, Exception e)
        {
            writeLog(message, e, Level.info);
        }

        public void INFO(String message)
        {
            INFO(message, null);
        }

        public void NOTICE(String message, Exception e)
        {
            writeLog(message, e, Level.notice);
        }

        public void NOTICE(String message)
        {
            NOTICE(message, null);
        }

        public void WARNING(String message, Exception e)
        {
            writeLog(message, e, Level.warning);
        }

        public void WARNING(String message)
        {
            WARNING(message, null);
        }

        public void ERROR(String message, Exception e)
        {
            writeLog(message, e, Level.error);
        }

        public void ERROR(String message)
        {
            ERROR(message, null);
        }

        public void LOG(String message, Exception e)
        {
            writeLog(message, e, Level.log);
        }

        public void LOG(String message)
        {
            LOG(message, null);
        }

        public void FATAL(String message, Exception e)
        {
            writeLog(message, e, Level.fatal);
        }

        public void FATAL(String message)
        {
            FATAL(message, null);
        }

        public void PANIC(String message, Exception e)
        {
            writeLog(message, e, Level.panic);
        }

        public void PANIC(String message)
        {
            PANIC(message, null);
        }

        public String GetLastMessage()
        {
            // Peek returns the head of the queue, which is the oldest of the kept messages. It
            // throws InvalidOperationException if nothing has been logged yet.
            return lastEntries.Peek();
        }

        public void AddListBox(List<string> box)
        {
            // Replaces any earlier list; only messages logged after this call are added to it.
            listBox = box;
        }
    }
}
