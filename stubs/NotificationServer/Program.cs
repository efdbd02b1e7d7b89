// Stand-in for the shop's online notification server (http://notifications.example) that DalroNix
// Program.GetNotifications polls. It keeps a queue of NorsaLia.OnlineNotif per shop, in memory:
//   POST /notif?ShopId=S        queues the OnlineNotif of the body (JSON: t, msg), gives it an id, answers it
//   GET  /notif?ShopId=S        answers the JSON list of the shop's queued notifications
//   GET  /notif/delete?id=N     removes notification N
// Start: mono NotificationServer.exe PORT  (listens on http://127.0.0.1:PORT/)
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using NorsaLia;

namespace NotificationServer
{
    class Program
    {
        static readonly List<KeyValuePair<string, OnlineNotif>> queue = new List<KeyValuePair<string, OnlineNotif>>();
        static int lastId;

        static void Main(string[] args)
        {
            string port = args.Length > 0 ? args[0] : "9001";
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("Notification server on http://127.0.0.1:" + port + "/");
            while (true)
            {
                HttpListenerContext ctx = listener.GetContext();
                int status = 200;
                string answer;
                try
                {
                    answer = Handle(ctx.Request, ref status);
                }
                catch (Exception ex)
                {
                    status = 400;
                    answer = JsonConvert.SerializeObject(ex.Message);
                }
                byte[] body = Encoding.UTF8.GetBytes(answer);
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "application/json; charset=utf-8";
                ctx.Response.OutputStream.Write(body, 0, body.Length);
                ctx.Response.Close();
            }
        }

        static string Handle(HttpListenerRequest req, ref int status)
        {
            string path = req.Url.AbsolutePath.TrimEnd('/');
            string shop = req.QueryString["ShopId"] ?? "";
            if (path == "/notif" && req.HttpMethod == "POST")
            {
                OnlineNotif n;
                using (var reader = new StreamReader(req.InputStream, Encoding.UTF8))
                    n = JsonConvert.DeserializeObject<OnlineNotif>(reader.ReadToEnd());
                n.id = ++lastId;
                queue.Add(new KeyValuePair<string, OnlineNotif>(shop, n));
                Console.WriteLine("queued " + n.id + " for shop " + shop);
                return JsonConvert.SerializeObject(n);
            }
            if (path == "/notif")
                return JsonConvert.SerializeObject(queue.Where(q => q.Key == shop).Select(q => q.Value).ToList());
            if (path == "/notif/delete")
            {
                int id = int.Parse(req.QueryString["id"]);
                int removed = queue.RemoveAll(q => q.Value.id == id);
                Console.WriteLine("deleted " + id + ": " + removed);
                if (removed == 0) status = 404;
                return JsonConvert.SerializeObject(removed);
            }
            status = 404;
            return "null";
        }
    }
}
