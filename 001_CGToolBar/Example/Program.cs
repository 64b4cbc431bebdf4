// Does Internet Explorer's part for the CGToolBar band, and no more: makes the band in a window,
// hands it a stand-in browser whose page has the URL and cookie given on the command line, and
// shows it. As the installer would, it first sets the band's registry values when they are absent.
using System;
using System.IO;
using System.Windows.Forms;
using BandObjectLib;
using Microsoft.Win32;
using mshtml;

namespace CGToolBarHost
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\SeldaRen"))
            {
                if (key.GetValue("LANVAFENGrabber") == null)
                    key.SetValue("LANVAFENGrabber", Application.StartupPath);
                if (key.GetValue("Shared") == null)
                    key.SetValue("Shared", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SeldaRen"));
            }
            HTMLDocumentClass page = new HTMLDocumentClass();
            page.url = args.Length > 0 ? args[0] : "about:blank";
            page.cookie = args.Length > 1 ? args[1] : "";
            CGToolBar.CGToolBar band = new CGToolBar.CGToolBar();
            band.Explorer = new Browser { Document = page };
            Form window = new Form();
            window.Text = band.Title;
            window.ClientSize = band.Size;
            window.Controls.Add(band);
            Application.Run(window);
        }
    }
}
