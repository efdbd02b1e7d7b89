/*
 * Starts the built notification server on port 9125 and a fresh temporary copy of the DalroNix
 * program, then posts two online notifications for shop 7 and checks what the program turns them
 * into. The table 903 notification should become one notif row for waiter 901, who holds that
 * table's order. The table 904 notification has no order behind it and should become one row for
 * every user the API lists. The database, reached through Db, is shared with the started program.
 * The finally block kills both processes, deletes the test rows and removes the copy folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using NorsaLia;
using Xunit;

namespace DalroNix.Tests
{
    /// <summary>
    /// The program itself (mono DalroNix.exe, run from a copy of its build with this folder's configuration.xml:
    /// port 9124, shopid 7, notifserver http://127.0.0.1:9125) beside the notification stand-in. Needs an X display (xvfb-run).
    /// </summary>
    public class OnlineNotificationTests
    {
        /// <summary>
        /// Maps this test's output folder onto another project's output folder with the same last
        /// two folder names. For a base folder R/tests/DalroNix.Tests/bin/X/Y, five parents up is
        /// R, so the result is R/project/bin/X/Y/exe.
        /// </summary>
        static string Built(string project, string exe)
        {
            // The trailing separator is trimmed so that here stands for the last folder itself.
            var here = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\'));
            string root = here.Parent.Parent.Parent.Parent.Parent.FullName;
            return Path.Combine(root, project, "bin", here.Parent.Name, here.Name, exe);
        }

        static Process Mono(string exe, string args)
        {
            // The exe path is quoted so spaces in it survive. The working directory is the exe's
            // folder, so files the program opens by relative path resolve inside that folder.
            return Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + args) { UseShellExecute = false, WorkingDirectory = Path.GetDirectoryName(exe) });
        }

        /// <summary>
        /// Polls up to 100 times, 300 ms apart, which is about 30 seconds. A WebException, such as
        /// one from a server that is not yet listening, counts as "not yet". It returns the last
        /// value read even if done never held, or default(T) if every attempt threw.
        /// </summary>
        static T Retry<T>(Func<T> read, Func<T, bool> done)
        {
            T last = default(T);
            for (int i = 0; i < 100; i++)
            {
                try { last = read(); if (done(last)) return last; } catch (System.Net.WebException) { }
                Thread.Sleep(300);
            }
            return last;
        }

        [Fact]
        public void AQueuedNotificationReachesTheWaiterOfItsTableOrEveryWaiter()
        {
            string copy = Path.Combine(Path.GetTempPath(), "dalronix_notif_test");
            if (Directory.Exists(copy)) Directory.Delete(copy, true);
            Directory.CreateDirectory(copy);
            foreach (string f in Directory.GetFiles(Path.GetDirectoryName(Built("003_DalroNix", "DalroNix.exe"))))
                File.Copy(f, Path.Combine(copy, Path.GetFileName(f)));
            // The overwrite flag is true, so this folder's configuration.xml replaces any
            // configuration.xml that came with the build.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "configuration.xml"), Path.Combine(copy, "configuration.xml"), true);

            Process stub = null, server = null;
            try
            {
                Db.NewOrder(903); // table 903 is open for waiter 901, table 904 has no order
                stub = Mono(Built("stubs/NotificationServer", "NotificationServer.exe"), "9125");
                server = Mono(Path.Combine(copy, "DalroNix.exe"), "");
                string[] waiters = Retry(() => Db.Get<IDName[]>("http://127.0.0.1:9124/api/users"), u => u != null).Select(u => u.Id.ToString()).ToArray();
                Assert.NotEmpty(waiters);

                // The done check always holds, so Retry only repeats until the post stops
                // throwing, which means the notification server is listening.
                Retry(() => Db.Post("http://127.0.0.1:9125/notif?ShopId=7", new OnlineNotif { Table = 903, Message = "Addition" }), a => true);
                Db.Post("http://127.0.0.1:9125/notif?ShopId=7", new OnlineNotif { Table = 904, Message = "Appel" });

                // Polls until the 904 notification has been turned into a row, since that is the
                // second of the two posts.
                Notif[] got = Retry(() => Db.Get<Notif[]>("http://127.0.0.1:9124/api/notif"), n => n.Any(x => x.message == "Table 904 - Appel"));
                Assert.Equal(new[] { 901 }, got.Where(n => n.message == "Table 903 - Addition").Select(n => n.id_user));
                // The order of the rows is not fixed, so both sides are sorted before they are
                // compared.
                Assert.Equal(waiters.OrderBy(w => w), got.Where(n => n.message == "Table 904 - Appel").Select(n => n.id_user.ToString()).OrderBy(w => w));
                // The program must have taken both queued notifications, leaving shop 7's queue
                // empty.
                Assert.Empty(Db.Get<OnlineNotif[]>("http://127.0.0.1:9125/notif?ShopId=7"));
                Assert.Contains("new Online Notification from 903 - Addition", File.ReadAllText(Directory.GetFiles(Path.Combine(copy, "Log")).Single()));
            }
            finally
            {
                // Either process may be null if a start failed, or may already have exited, so
                // only running ones are killed.
                foreach (Process p in new[] { server, stub }.Where(p => p != null && !p.HasExited)) { p.Kill(); p.WaitForExit(); }
                Db.Sql("DELETE FROM tbl_table_descript WHERE num_table=903");
                // In LIKE, _ matches one character, so this removes the rows for tables 900 to 909
                // written by this test.
                Db.Sql("DELETE FROM tbl_notification WHERE message LIKE 'Table 90_ - %'");
                Directory.Delete(copy, true);
            }
        }
    }
}
