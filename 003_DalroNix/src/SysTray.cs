/*
 * Provides the tray icon and menu that keep the process running. The form itself is hidden, and
 * choosing Exit ends Application.Run in Program.Main and so stops the server.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CalviRel;

namespace DalroNix
{
    public partial class SysTray : Form
    {
        private NotifyIcon trayIcon;
        private ContextMenu trayMenu;

        /// <summary>
        /// Reads Global.port and Global.dbname, so Main must fill them before it constructs this
        /// form.
        /// </summary>
        public SysTray()
        {
            InitializeComponent();

            trayMenu = new ContextMenu();
            // Disabled items act only as labels, showing the server name, port and database.
            trayMenu.MenuItems.Add("Zalnefen Data Server").Enabled = false;
            trayMenu.MenuItems.Add("-");
            trayMenu.MenuItems.Add("port " + Global.port).Enabled = false;
            trayMenu.MenuItems.Add("db " + Global.dbname).Enabled = false;
            trayMenu.MenuItems.Add("-");
            trayMenu.MenuItems.Add("Exit", OnExit);

            trayIcon = new NotifyIcon();
            trayIcon.Text = "Zalnefen Data Server";
            // Reuses the icon that InitializeComponent loads from the form's resources.
            trayIcon.Icon = this.Icon;

            trayIcon.ContextMenu = trayMenu;


            trayIcon.Visible = true;
        }

        /// <summary>
        /// Hides the form on load, because Application.Run would otherwise show it.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            Visible = false; // Hide form window.
            ShowInTaskbar = false; // Remove from taskbar.

            base.OnLoad(e);
        }

        private void OnExit(object sender, EventArgs e)
        {
            // Ends the message loop, which lets Main return.
            Application.Exit();
        }

        private void SysTray_Load(object sender, EventArgs e)
        {

        }


        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Disposing the NotifyIcon removes it from the tray immediately.
                trayIcon.Dispose();
            }
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
