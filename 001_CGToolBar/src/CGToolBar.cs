/*
 * A browser toolbar band with one "Grab" button that passes the current page's url and cookie to a
 * separate ContentGrabber program. When the band loads, initFileSystem reads two folder paths from
 * the registry and makes sure the shared folder and its XML file exist. The hover handlers swap
 * the button's image and text color, and create the tooltip on first use. A click writes the
 * page's url and cookie into that XML file, then brings a running ContentGrabber to the front or
 * starts one. The click depends on the paths set at load; if they are null, the failure ends up in
 * its catch block.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing;
using System.IO;
using System.Xml;

using BandObjectLib;
using BraviVia;
using mshtml;

using Microsoft.Win32;


namespace CGToolBar
{
	[BandObject("CGToolBar", BandObjectStyle.Horizontal | BandObjectStyle.ExplorerToolbar, HelpText="Grabb this page")]
	[Guid("D369081E-2AE8-4caf-9A55-3E6CF9BC4A71")]
	public class CGToolBar : BandObject
	{
		private System.Windows.Forms.Button butGrabPage;

		private string _ApplicationPath;
		private string _SharedPath;
		private string _XMLPath;
		
		private System.Windows.Forms.ImageList imageList1;
		private System.Windows.Forms.ToolTip toolTip1;
		private System.ComponentModel.IContainer components;

		[System.Runtime.InteropServices.DllImport("User32.dll")]
		private static extern int SetForegroundWindow(IntPtr hWnd); 

		
		public CGToolBar()
		{
			InitializeComponent();
		}
		
		
		/// <summary>
		/// Disposing components also disposes the image list and the tooltip, since both were
		/// created with it as their container.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		

		#region Initialize
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(CGToolBar));
			this.butGrabPage = new System.Windows.Forms.Button();
			this.imageList1 = new System.Windows.Forms.ImageList(this.components);
			this.SuspendLayout();
			// butGrabPage
			this.butGrabPage.Anchor = (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left));
			this.butGrabPage.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.butGrabPage.ForeColor = System.Drawing.Color.Gray;
			this.butGrabPage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.butGrabPage.ImageIndex = 0;
			this.butGrabPage.ImageList = this.imageList1;
			this.butGrabPage.Location = new System.Drawing.Point(0, 0);
			this.butGrabPage.Name = "butGrabPage";
			this.butGrabPage.Size = new System.Drawing.Size(63, 32);
			this.butGrabPage.TabIndex = 0;
			this.butGrabPage.Text = "Grab";
			this.butGrabPage.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.butGrabPage.Click += new System.EventHandler(this.butGrabPage_Click);
			this.butGrabPage.MouseEnter += new System.EventHandler(this.butGrabPage_MouseEnter);
			this.butGrabPage.MouseLeave += new System.EventHandler(this.butGrabPage_MouseLeave);
			// imageList1
			this.imageList1.ImageSize = new System.Drawing.Size(24, 24);
			this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
			this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
			// CGToolBar
			this.Controls.Add(this.butGrabPage);
			this.IntegralSize = new System.Drawing.Size(63, 32);
			this.Name = "CGToolBar";
			this.Size = new System.Drawing.Size(80, 32);
			this.Title = "LANVAFEN";
			this.ResumeLayout(false);

			//subscribe Band onLoad event
			this.Load +=new EventHandler(initFileSystem);
		}
		#endregion Initialize

		#region Init routines
		/// <summary>
		/// Any missing registry key or value returns early and leaves the remaining paths null. For
		/// example, if "Shared" is absent, _ApplicationPath is set but _SharedPath and _XMLPath
		/// stay null, and the file setup below is skipped.
		/// </summary>
		void initFileSystem(Object sender, EventArgs e){
			RegistryKey config = null;
			try
			{
				config = Registry.LocalMachine.OpenSubKey(@"Software\SeldaRen");
				if (config == null) return;
				object value = config.GetValue("LANVAFENGrabber");
				if (value == null) return;
				// The trailing backslash lets file names be appended directly: a value of C:\App
				// gives C:\App\ContentGrabber.exe at click time.
				_ApplicationPath = value.ToString() +@"\";
				value = config.GetValue("Shared");
				if (value == null) return;
				_SharedPath = value.ToString() +@"\";
				_XMLPath = _SharedPath+"CGToolBar.xml";
			}
				// Exception Processing is being done here.
			catch(Exception ex)
			{
				// This function 'HandleAppException' is in the LANVAFENClassBase class
				LANVAFENClassBase.HandleAppException(ex, Constants.EXC_GENERAL_POLICY);
				LANVAFENClassBase.ShowRichTextMessage("CGToolbar is not installed properly:\n\n"+ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error);
				// Without the paths there are no files to set up.
				return;
			}
			finally
			{
				if(config != null) config.Close();
			}		

			try
			{
				if (!Directory.Exists(_SharedPath)) { Directory.CreateDirectory(_SharedPath);} 
				// Resetting the attributes to Normal clears read-only, so the xml.Save in the
				// click handler can overwrite the file.
				if (File.Exists(_XMLPath)) {File.SetAttributes(_XMLPath, FileAttributes.Normal);}
				else
				{
					using (StreamWriter sw = File.CreateText(_XMLPath)) 
					{
						// The seed document holds a site element with empty url and cookie
						// attributes. The click handler needs that node and both attributes to
						// exist, or it fails on null.
						sw.WriteLine("<?xml version=\"1.0\" standalone=\"yes\"?> <cgtoolbar name=\"Web Content Grabber\"> <site url=\"\" cookie=\"\" /> </cgtoolbar>"); 
						sw.Flush(); 
						sw.Close();
					}
				}

			}
			catch(Exception ex)
			{
				// This function 'HandleAppException' is in the LANVAFENClassBase class
				LANVAFENClassBase.HandleAppException(ex, Constants.EXC_GENERAL_POLICY);
				LANVAFENClassBase.ShowRichException(ex);
			}			
		}


		/// <summary>
		/// This runs on every mouse enter, but the null check means the tooltip is built only once.
		/// </summary>
		void initTooltip(Control bindTo){
			// One tooltip serves every hover, and goes with the band's components.
			if (toolTip1 != null) return;
			toolTip1 = new ToolTip(this.components);
			toolTip1.AutoPopDelay = 5000;
			toolTip1.InitialDelay = 1000;
			toolTip1.ReshowDelay = 500;
			toolTip1.ShowAlways = true;
			toolTip1.SetToolTip(bindTo, "Parse page content into column-wize format");
		}
		#endregion Init routines

		#region Events
		private void butGrabPage_MouseEnter(object sender, System.EventArgs e)
		{
			this.butGrabPage.SuspendLayout();
			this.butGrabPage.ImageIndex = 1;
			this.butGrabPage.ForeColor = System.Drawing.Color.Black;
			this.butGrabPage.ResumeLayout();	
			initTooltip(butGrabPage);
		}

		private void butGrabPage_MouseLeave(object sender, System.EventArgs e)
		{
			this.butGrabPage.SuspendLayout();
			this.butGrabPage.ImageIndex = 0;
			this.butGrabPage.ForeColor = System.Drawing.Color.Gray;			
			this.butGrabPage.ResumeLayout();			
		}
		#endregion Events

		#region User Actions
		private void butGrabPage_Click(object sender, System.EventArgs e)
		{
			string processName = "ContentGrabber";


			try
			{
				// If the page is not an HTML document, this cast throws and the catch below
				// reports it.
				HTMLDocumentClass doc=(HTMLDocumentClass)this.Explorer.Document;

				//Save site to be used by Content Grabber
				XmlDocument xml = new XmlDocument();
				xml.Load(_XMLPath);
				XmlNode site = xml.SelectSingleNode("cgtoolbar/site");
				site.Attributes["url"].Value = doc.url;
				site.Attributes["cookie"].Value = doc.cookie;
				xml.Save(_XMLPath);
				

				//Get processes
				Process [] runningProcesses = Process.GetProcessesByName(processName);
				// The loop returns on the first match, so only the first process with that name is
				// brought forward. If there is none, the program is started instead.
				foreach(Process runningProcess in runningProcesses)
				{
					SetForegroundWindow(runningProcess.MainWindowHandle);
					return;
				}
				Process.Start(_ApplicationPath+processName+".exe", "/t");

			}
				// Exception Processing is being done here.
			catch(Exception ex)
			{
				// This function 'HandleAppException' is in the LANVAFENClassBase class
				LANVAFENClassBase.HandleAppException(ex, Constants.EXC_GENERAL_POLICY);
				LANVAFENClassBase.ShowRichException(ex);
			}


		}
		#endregion User Actions
	}
}
