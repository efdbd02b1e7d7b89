/*
 * Starts the data server. Main hides the console, starts the DAL, reads settings into Global with
 * defaults, starts two timers, hosts the Web API, and then blocks in the tray form's message loop
 * until Exit is chosen. One timer logs a heartbeat. The other, started only when a shop id is
 * configured, polls a remote notification server, stores each notification through the DAL and
 * then deletes it remotely.
 */
using Microsoft.Owin.Hosting;
using System;
using System.Diagnostics;
using System.Net;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CalviRel;
using Newtonsoft.Json;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using NorsaLia;

namespace DalroNix
{
    class Program
    {
        [DllImport("kernel32.dll")]
        static extern IntPtr GetConsoleWindow();

        [DllImport("user32.dll")]
        static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);

        /// <summary>
        /// nCmdShow values passed to ShowWindow.
        /// </summary>
        const int SW_HIDE = 0;
        const int SW_SHOW = 5;

        /// <summary>
        /// Held in static fields so the timers stay referenced for the life of the process.
        /// </summary>
        private static System.Threading.Timer NotifTimer;
        private static System.Threading.Timer DALIsAlive;

        static void Main(string[] args)
        {
            try
            {
                var handle = GetConsoleWindow();

                // Hide
                ShowWindow(handle, SW_HIDE);

                // The XML settings and the DAL are set up first, because every later step reads
                // settings or logs through Global.objDAL.
                CalviRel.clsXML.Init();
                Global.objDAL = new CalviRel.DAL();
                Global.objDAL.Start();

                Global.port = CalviRel.clsXML.READ_XML("DataServer", "port");
                if (Global.port == "") Global.port = "9000";

                Global.dbname = CalviRel.clsXML.READ_XML("db", "nom_base");
                Global.ShopId = CalviRel.clsXML.READ_XML("DataServer", "shopid");
                Global.NotifServer = CalviRel.clsXML.READ_XML("DataServer", "notifserver");
                if (Global.NotifServer == "") Global.NotifServer = "http://notifications.example";

                // Due time 0 and period 60000 ms log ALIVE immediately and then every minute.
                DALIsAlive = new System.Threading.Timer(DoSomething, null, 0, 60000);

                if(Global.ShopId!="")
                {
                    Global.objDAL.AddLog("Notification Timer Starting for ShopId=" + Global.ShopId);
                    // Starts after 3 s. GetNotifications disables the timer on entry and re-arms
                    // it once in finally, so polls never overlap and each starts 3 s after the
                    // previous one ends.
                    NotifTimer = new System.Threading.Timer(GetNotifications, null, 3000, 3000);
                }

                string version;
                version = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).ProductVersion;

                // The + host binds every host name on the port.
                string baseAddress = "http://+:" + Global.port + "/";

                Console.WriteLine("Web Server Starting " + baseAddress);
                Global.objDAL.AddLog("");
                Global.objDAL.AddLog("     ----- ===== ***** ===== -----     ");
                Global.objDAL.AddLog("Web Server Version " + version + " Starting " + baseAddress);

                // Start OWIN host 
                WebApp.Start<Startup>(url: baseAddress);

                // Blocks here until Application.Exit ends the message loop, keeping the OWIN host
                // alive for that time.
                Application.Run(new SysTray());

            }
            catch (Exception ex)
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.Program.Main *** " + ex.ToString());
            }
        }

        static void DoSomething(object obj)
        {
            Global.objDAL.AddLog("ALIVE");
        }

        static void GetNotifications(object state)
        {
            try
            {
                // Stops further ticks while this poll runs. The finally block re-arms the timer.
                NotifTimer.Change(Timeout.Infinite, 0);
                // Returning here still runs finally, so the timer keeps polling every 3 s.
                if (Global.ShopId == "") return;
                using (WebClient wc = new WebClient())
                {
                    string Url = Global.NotifServer + "/notif?ShopId=" + Global.ShopId;
                    var json = wc.DownloadString(Url);
                    List<OnlineNotif> notif = JsonConvert.DeserializeObject<List<OnlineNotif>>(json);
                    foreach (OnlineNotif notification in notif)
                    {
                        // Each notification is stored locally before it is deleted on the server.
                        // If storing throws, no delete is sent, and the next poll fetches it again
                        // along with any later items in the list.
                        Global.objDAL.NewOnlineNotif(notification.Table, notification.Message);
                        string delUrl = Global.NotifServer + "/notif/delete?id=" + notification.id.ToString();
                        var wc2 = new WebClient();
                        wc2.DownloadString(delUrl);
                        Global.objDAL.AddLog("new Online Notification from " + notification.Table.ToString() + " - " + notification.Message);
                    }
                }
            }
            catch (Exception ex)
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.Program.GetNotifications *** " + ex.ToString());
            }
            finally
            {
                // Period 0 makes this a single shot 3 s from now, whether the poll succeeded or
                // failed.
                NotifTimer.Change(3000, 0);
            }
        }
    }
}
