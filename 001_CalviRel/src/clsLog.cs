using System;
using System.IO;

namespace CalviRel
{
    /// <summary>
    /// Appends timestamped lines to Log/yyyyMMdd.log beside the program; safe from several threads and never throws.
    /// </summary>
    public static class clsLog
    {
        private static readonly object verrou = new object();

        public static void AddLog(string St)
        {
            try
            {
                lock (verrou)
                {
                    string dossier = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log");
                    Directory.CreateDirectory(dossier);
                    File.AppendAllText(Path.Combine(dossier, DateTime.Now.ToString("yyyyMMdd") + ".log"),
                        DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + St + Environment.NewLine);
                }
            }
            catch (Exception)
            {
                // a log that cannot be written must not break the caller, often a catch block
            }
        }
    }
}
