/*
 * Tests show the toolbar band in a Windows Forms window, with the registry's install and
 * shared-folder values pointed at this test's folders while each test runs. The constructor saves
 * the existing values, overwrites them, and gives the band a browser whose document has a fixed
 * URL and cookie. Dispose puts the values back or deletes them, and removes the shared folder.
 * Each test shows the window so the band can load, then clicks or hovers the band's first control.
 * It then checks the XML the band writes, the log of the program it launches, the dialog texts, or
 * the button's look. A timer closes any modal dialog, so a click that reports an error does not
 * block the test.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using BandObjectLib;
using Microsoft.Win32;
using mshtml;
using Xunit;

namespace CGToolBar.Tests
{
    /// <summary>
    /// The band made in a window as IE makes it, with the install folder (holding the
    /// ContentGrabber.exe stand-in) and a fresh shared folder set in the registry.
    /// </summary>
    public class CGToolBarTests : IDisposable
    {
        /// <summary>
        /// A new GUID-named temp folder for each test instance, so no test sees files left by
        /// another; loading the band writes CGToolBar.xml into it.
        /// </summary>
        private readonly string shared = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        /// <summary>
        /// The test's base directory with any trailing '/' removed; ContentGrabber.log is expected
        /// to appear here once the launched program runs.
        /// </summary>
        private readonly string install = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/');
        /// <summary>
        /// The registry values found before the test, in the same order as the names in Dispose;
        /// null means the value was absent.
        /// </summary>
        private readonly object[] installed;
        private readonly Form window = new Form();
        private readonly CGToolBar band = new CGToolBar();

        public CGToolBarTests()
        {
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\SeldaRen"))
            {
                // Read before the values are overwritten so that Dispose can restore them.
                installed = new[] { key.GetValue("LANVAFENGrabber"), key.GetValue("Shared") };
                key.SetValue("LANVAFENGrabber", install);
                key.SetValue("Shared", shared);
            }
            HTMLDocumentClass page = new HTMLDocumentClass();
            page.url = "http://list.example/plumbers?page=2";
            page.cookie = "session=s42";
            // The grab test reads this URL and cookie back from the saved XML, so these values are
            // what the band takes from the browser's document.
            band.Explorer = new Browser { Document = page };
            window.Controls.Add(band);
        }

        public void Dispose()
        {
            // The window is disposed first, which disposes the band it holds, before the registry
            // is restored.
            window.Dispose();
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\SeldaRen"))
            {
                string[] names = { "LANVAFENGrabber", "Shared" };
                for (int i = 0; i < names.Length; i++)
                {
                    // An absent value is deleted rather than restored; passing false stops
                    // DeleteValue from throwing when the value is already gone, as it is after the
                    // test that deletes the whole key.
                    if (installed[i] == null)
                        key.DeleteValue(names[i], false);
                    else
                        key.SetValue(names[i], installed[i]);
                }
            }
            // The folder may never have been made, for example when the key was missing and the
            // band had no shared path.
            if (Directory.Exists(shared))
                Directory.Delete(shared, true);
        }

        private Button GrabButton
        {
            // Depends on the grab button being the band's first child control; a change to the
            // band's control order breaks every test that uses this.
            get { return (Button)band.Controls[0]; }
        }

        private void Show()
        {
            window.Show();
            // Processes pending window messages so the band's load work is done before the test
            // reads any file.
            Application.DoEvents();
        }

        [Fact]
        public void StartUpSeedsTheSharedFolder()
        {
            Show();
            XmlDocument xml = new XmlDocument();
            xml.Load(Path.Combine(shared, "CGToolBar.xml"));
            Assert.Equal("Web Content Grabber", xml.SelectSingleNode("cgtoolbar/@name").Value);
            // Before any grab, the seeded site element has an empty url attribute.
            Assert.Equal("", xml.SelectSingleNode("cgtoolbar/site/@url").Value);
        }

        [Fact]
        public void WithoutTheKeyAGrabIsReportedAndStartsNothing()
        {
            // Removes both values at once; Dispose recreates the key and puts back whatever was
            // there before.
            Registry.LocalMachine.DeleteSubKeyTree(@"Software\SeldaRen");
            string log = Path.Combine(install, "ContentGrabber.log");
            // Clears any log from an earlier run, so a log found later can only come from this
            // test; File.Delete does not throw when the file is missing.
            File.Delete(log);
            List<string> dialogs = DialogsClosedWhile(delegate
            {
                Show();
                GrabButton.PerformClick();
            });
            // Load has nothing to set up; the click has no file to save the page in, and says so.
            Assert.Contains("Value cannot be null", Assert.Single(dialogs));
            // Gives a launched program time to write its log, so that no log means nothing was
            // started.
            Thread.Sleep(1000);
            Assert.False(File.Exists(log));
        }

        [Fact]
        public void GrabSavesThePageAndStartsContentGrabber()
        {
            string log = Path.Combine(install, "ContentGrabber.log");
            File.Delete(log);
            Show();
            GrabButton.PerformClick();
            XmlDocument xml = new XmlDocument();
            xml.Load(Path.Combine(shared, "CGToolBar.xml"));
            Assert.Equal("http://list.example/plumbers?page=2", xml.SelectSingleNode("cgtoolbar/site/@url").Value);
            Assert.Equal("session=s42", xml.SelectSingleNode("cgtoolbar/site/@cookie").Value);
            // Polls every 100 ms, up to 100 times (about ten seconds), because the launched
            // program runs on its own and writes the log later.
            for (int i = 0; i < 100 && !File.Exists(log); i++)
                Thread.Sleep(100);
            Assert.Equal("ContentGrabber started with: /t", File.ReadAllText(log).Trim());

            // A page that is not an HTML document is reported.
            band.Explorer.Document = "plain text";
            List<string> dialogs = DialogsClosedWhile(delegate { GrabButton.PerformClick(); });
            Assert.Contains("cast", Assert.Single(dialogs));
        }

        [Fact]
        public void HoverSwapsIconAndColourAndShowsTheTooltip()
        {
            Show();
            // OnMouseEnter is protected, so reflection raises the event as a real hover would.
            MethodInfo raise = typeof(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic | BindingFlags.Instance);
            raise.Invoke(GrabButton, new object[] { EventArgs.Empty });
            Assert.Equal(1, GrabButton.ImageIndex);
            Assert.Equal(System.Drawing.Color.Black, GrabButton.ForeColor);
            Assert.Equal("Parse page content into column-wize format", TooltipsOf(GrabButton)[0].GetToolTip(GrabButton));
            // Hovering again keeps the one tooltip.
            raise.Invoke(GrabButton, new object[] { EventArgs.Empty });
            // A second hover must not attach another ToolTip to the button.
            Assert.Single(TooltipsOf(GrabButton));

            typeof(Control).GetMethod("OnMouseLeave", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(GrabButton, new object[] { EventArgs.Empty });
            Assert.Equal(0, GrabButton.ImageIndex);
            Assert.Equal(System.Drawing.Color.Gray, GrabButton.ForeColor);
        }

        /// <summary>
        /// Runs the action while a timer on the window's thread closes each dialog that opens, and
        /// gives the messages they showed.
        /// </summary>
        private List<string> DialogsClosedWhile(Action action)
        {
            // Filled from the timer's Tick, which runs on this thread while the dialog's modal
            // loop pumps messages.
            List<string> texts = new List<string>();
            using (System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer())
            {
                timer.Interval = 100;
                timer.Tick += delegate
                {
                    // Closes at most one dialog per tick: it returns after the first form other
                    // than the test window, so a second dialog waits for the next tick.
                    foreach (Form open in Application.OpenForms)
                    {
                        if (open == window)
                            continue;
                        // Relies on the dialog's form type having a private field named
                        // msgbox_text; for a form without it, GetField returns null and the Tick
                        // handler throws.
                        texts.Add((string)open.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(open));
                        open.Close();
                        return;
                    }
                };
                timer.Start();
                // Runs on this thread; a dialog the action opens holds it here until a tick closes
                // that dialog.
                action();
            }
            return texts;
        }

        /// <summary>
        /// A ToolTip listens to the control's MouseEnter, which is how the band's ones are found.
        /// </summary>
        private static List<ToolTip> TooltipsOf(Control control)
        {
            List<ToolTip> tips = new List<ToolTip>();
            // Component's protected Events list stores the control's handlers, keyed by static key
            // objects.
            EventHandlerList events = (EventHandlerList)typeof(Component).GetProperty("Events", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(control);
            foreach (FieldInfo field in typeof(Control).GetFields(BindingFlags.NonPublic | BindingFlags.Static))
            {
                // Control's static fields whose names contain MouseEnter are used as the keys for
                // that event's handlers.
                Delegate handlers = field.Name.Contains("MouseEnter") ? events[field.GetValue(null)] : null;
                if (handlers == null)
                    continue;
                foreach (Delegate handler in handlers.GetInvocationList())
                {
                    // Only handlers whose target object is a ToolTip are counted.
                    ToolTip tip = handler.Target as ToolTip;
                    if (tip != null)
                        tips.Add(tip);
                }
            }
            return tips;
        }
    }
}
