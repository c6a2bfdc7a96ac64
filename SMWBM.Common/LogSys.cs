/*
 * Appends timestamped debug lines to a log file beside the executing assembly, with Log exposing
 * one shared LogSys through static members.
 */
using System;
using System.IO;
using System.Reflection;

namespace SMWBM.Common
{
    public class LogSys
    {
        private string filename = "smwbm_zenvirix.log";
        private string filepath = "";

        public LogSys()
        {
            //Create path to app
            filepath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            filepath += "\\" + filename;
        }


        public void Debug(string debugStr)
        {
            // Opening with append set to true keeps earlier entries; the file is reopened and
            // closed on every call, so each line is flushed before Debug returns.
            StreamWriter sw = new StreamWriter(filepath, true);
            sw.WriteLine(DateTime.Now.ToString() + ": " + debugStr);
            sw.Close();
        }

    }//end class




    public static class Log
    {
        //Singleton
        private static readonly LogSys INSTANCE = new LogSys();
        public static LogSys Instance
        {
            get { return INSTANCE; }
        }

        //Static Easy Access method
        public static void Debug(string debugStr)
        {
            Instance.Debug(debugStr);
        }

    }
    

}
