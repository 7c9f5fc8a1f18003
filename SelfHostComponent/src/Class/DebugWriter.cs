using System;
using System.Diagnostics;
using System.IO;
using System.Windows;

namespace SelfHostComponent.Class
{
    /// <summary>
    /// TextWriterTraceListener that writes out debugee's runtime log 
    /// </summary>
    class DebugWriter:TextWriterTraceListener
    {
        /// <summary>
        /// MyTraceListener for debuggee's runtime log IO
        /// </summary>
        static MyTraceListener myListener = null;

        /// <summary>
        /// Debug log on/off flag
        /// </summary>
        static bool bOn = false;

        /// <summary>
        /// The target folder where debuggee' log file is placed
        /// </summary>
        static private string DebugInfoFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\_debuginfo";

        /// <summary>
        /// Constructor
        /// </summary>
        public DebugWriter()
        {
        }

        /// <summary>
        /// To query whether debug writer is in "on" state
        /// </summary>
        /// <returns>True if debug writer is in "on" state, otherwise false</returns>
        public static bool IsDebugMode()
        {
            return bOn;
        }

        /// <summary>
        /// Turn on debug writer
        /// </summary>
        public static void DebugOn()
        {
            try
            {
                Directory.CreateDirectory(DebugInfoFolder);
                myListener = new MyTraceListener(DebugInfoFolder + @"\SelfHostComponent_debug.log");
                bOn = true;
            }
            catch (System.IO.IOException ioExp)
            {
                System.Windows.MessageBox.Show(ioExp.Message);
            }
        }

        /// <summary>
        /// Output contents of message with standard date and time
        /// </summary>
        /// <param name="message">Contents of message to be written</param>
        public static void WriteLog(String message)
        {
            if (!bOn)
            {
                return;
            }

            try
            {
                Trace.WriteLine(message);
                myListener.WriteLine(message);
            }
            catch (System.Exception)
            {

            }
        }

        /// <summary>
        /// Write contents of byte array with transforming into "2A3C..." format
        /// </summary>
        /// <param name="byte_array">Contents of byte array</param>
        /// <param name="logtitle">Log message title to be display together</param>
        public static void WriteLogWithByteArray(byte[] byte_array, String logtitle)
        {
            if (!bOn)
            {
                return;
            }

            String conver_byte_array_to_hex = "";
            for (int i = 0; i < byte_array.Length; i++)
            {
                conver_byte_array_to_hex += String.Format("{0:X2}", byte_array[i] & 0xFF);
            }
            myListener.WriteLine(logtitle + ":" + conver_byte_array_to_hex);
        }


        /// <summary>
        /// Turn off writing debugee's runtime log to log file
        /// </summary>
        public static void DebugOff()
        {
            bOn = false;

            if (myListener != null)
            {
                myListener.Close();
            }
        }

    }
}
