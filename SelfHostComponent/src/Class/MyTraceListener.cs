using System;
using System.Linq;
using System.Diagnostics;
using System.IO;

namespace SelfHostComponent.Class
{
    /// <summary>
    /// The class derived from TextWriterTraceListener,
    /// to write text in runtime debuggee log file.
    /// </summary>
    class MyTraceListener : TextWriterTraceListener
    {
        /// <summary>
        /// TextWriter to write log text to file
        /// </summary>
        private TextWriter sw;

        /// <summary>
        /// Full pathname of debuggee runtime log file
        /// </summary>
        private string logPath;

        /// <summary>
        /// Constructor.
        /// Initialize the log file to be an empty text file.
        /// </summary>
        /// <param name="s">Full pathname of the log file</param>
        public MyTraceListener(string s)
        {
            logPath = s;
            sw = new StreamWriter(logPath);
            sw.Close();
            sw = null;
        }

        /// <summary>
        /// Write text to runtime log file.
        /// </summary>
        /// <param name="s">Text to be written</param>
        public override void Write(string s)
        {
            if (sw == null)
            {
                sw = new StreamWriter(logPath, true);
            }
            sw.Write("[" + DateTime.Now + "] " + s + ",");
            sw.Close();
            sw = null;
        }

        /// <summary>
        /// Write text and line-feed to runtime log file.
        /// </summary>
        /// <param name="s">Text to be written</param>
        public override void WriteLine(string s)
        {
            if (sw == null)
            {
                sw = new StreamWriter(logPath, true);            
            }
            sw.WriteLine("[" + DateTime.Now.ToString("yyyy/MM/dd hh:mm:ss.ffff") + "] " + s);
            sw.Close();
            sw = null;
        }

        /// <summary>
        /// Does nothing; the log file is closed after each write
        /// </summary>
        public override void Close()
        {
        }

        /// <summary>
        /// Destructor
        /// </summary>
        ~MyTraceListener()
        {
            Close();
        }
    }

}
