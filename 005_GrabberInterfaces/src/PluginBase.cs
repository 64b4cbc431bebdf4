/*
 * Base class for grabbing scriptlets. It queues text pieces as SnapshotImage records on a shared
 * stack, and a background monitor thread, started in the constructor, launches worker threads
 * running the delegate given to analiseRecords whenever fewer than ThreadsAllowed are alive. The
 * monitor also removes finished threads, reports counts through StatusUpdate, and raises
 * OutOfThreads while nothing runs or waits. When Stop is called or the owning form is gone or
 * disposed, it aborts all workers and clears the queue. Static string and regex helpers extract
 * text from HTML, and getHTML fetches pages with retries through the communication tools.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Threading;
using System.Text.RegularExpressions;
using BraviVia;
using System.Drawing;
using System.IO;
using MODI;
using System.Runtime.InteropServices;
using System.Net;
using System.Windows.Forms;
using Image = System.Drawing.Image;


namespace GrabberInterfaces
{
    public class PluginBase : LANVAFENClassBase, iiScriptlet, IDisposable 
    {                
        /// <summary>
        /// Workers get this name. The monitor uses it to tell them from other threads in
        /// openThreads and removes any other thread at once.
        /// </summary>
        private const string NAMEFORTHREADS = "Content Grabber Thread";
        /// <summary>
        /// Images smaller than this in either dimension are enlarged before OCR.
        /// </summary>
        private const int minWidth = 26, minHeight = 26;
        /// <summary>
        /// Milliseconds the monitor sleeps, twice per pass; the ThreadsAllowed setter recomputes
        /// it.
        /// </summary>
        private int monitorInterval = 70;

        private string _province, _totalN, _lastPrintedN, _category;
        private NameValueCollection _param;
        private byte _threadsAllowed; 
        /// <summary>
        /// Worker threads started by the slot handler; access is guarded by its SyncRoot.
        /// </summary>
        private ArrayList openThreads;
        private Thread monitor;
        /// <summary>
        /// Records waiting for a worker. Since it is a stack, the last one pushed is served first.
        /// </summary>
        private Stack datasnapshots;
        private bool stopFlag;
        private object stopFlagLock;
        /// <summary>
        /// Cleared when the MODI check in MyInit fails; ParseImage then returns without doing
        /// anything.
        /// </summary>
        private bool OCRavailable=true;
        private InetCommunication tools;
        /// <summary>
        /// Set by analiseRecords. While it is null, ParseImage writes its file to the system temp
        /// path.
        /// </summary>
        private string tmpFolderOCR;

        public delegate void analiseOneRecord();
        /// <summary>
        /// Set by analiseRecords; every worker thread runs this delegate.
        /// </summary>
        private analiseOneRecord doOneRecordRef;

        public PluginBase(InetCommunication commTools)
        {
            tools = commTools;
            MyInit();
        }
        private void MyInit()
        {
            // If the application's company name differs from the expected one, Application.Exit is
            // called. The exception thrown there is caught at once, so only the exit call has an
            // effect, and the initialization below still runs.
            if (!Application.CompanyName.Equals("SeldaRen")) 
            {
                try
                {
                    throw (new Exception("Fraud alert! Application will be closed"));
                }
                catch
                { }
                finally
                {
                    Application.Exit();
                }
            }
            _province = string.Empty;
            _totalN = string.Empty;
            _lastPrintedN = string.Empty;
            _category = string.Empty;
            _threadsAllowed = 3;
            openThreads = new ArrayList(_threadsAllowed);
            datasnapshots = new Stack(_threadsAllowed);
            // The monitor starts here and loops until the owner form is disposed or Dispose is
            // called.
            monitor = new Thread(new ThreadStart(ThreadMonitor));
            monitor.Name = "Content Grabber Thread Monitor";
            monitor.Start();
            stopFlag = false;
            stopFlagLock = new object();
            
            // The monitor raises this private event when a slot is free, and this handler is what
            // turns queued records into running workers.
            ThreadSlotsFree += new Del_outOfThreads(PluginBase_ThreadSlotsFree);

            //check if external library (MODI) is installed
            if (this.GetType().GetInterface("iHasDependencies", false) != null)
            {
                // The MODI dependency is tested by running OCR on a sample bitmap from the
                // application's Other folder. Any failure clears OCRavailable and shows a message,
                // and the outer catch swallows anything else.
                try
                {
                    iHasDependencies ihas = (iHasDependencies)this;
                    foreach (ScriptletDependencies dependence in ihas.Dependencies)
                    {
                        switch (dependence)
                        {
                            case ScriptletDependencies.MODI:
                                try
                                {
                                    Image imageSource = new System.Drawing.Bitmap(Path.Combine(AppFolder(), "Other", "OCRSampleSource.bmp"));
                                    ParseImage(imageSource,MiLANGUAGES.miLANG_ENGLISH, true);
                                }
                                catch (COMException)
                                {
                                    OCRavailable = false;
                                    LANVAFENClassBase.ShowRichTextMessage("This plug-in requires MODI libraries from Microsoft Office 2003 or later to be installed.", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                }
                                catch (Exception e)
                                {
                                    OCRavailable = false;
                                    LANVAFENClassBase.ShowRichTextMessage(e.Message, MessageBoxButtons.OK, MessageBoxIcon.Error);
                                }
                                break;
                            default:
                                break;
                        }
                    }
                }
                catch
                { }
            }
        }

        private void PluginBase_ThreadSlotsFree()
        {
            // Starts at most one worker per free slot and never more than there are queued
            // records. For example, 3 allowed, 1 open and 5 queued start 2 workers, while 3
            // allowed, 0 open and 1 queued start 1. The handler pops nothing itself; each worker
            // just runs the stored delegate.
            int n = ThreadsAllowed - openThreads.Count;
            int dataSnaps = datasnapshots.Count;
            if (n > dataSnaps) n = dataSnaps;
            for (int i = 0; i < n; i++)
            {
                // Rechecked in each pass, so no worker starts once the queue has emptied
                // meanwhile.
                if (datasnapshots.Count > 0)
                {
                    Thread t = new Thread(new ThreadStart(doOneRecordRef.Invoke));
                    t.Priority = ThreadPriority.Normal;
                    t.Name = NAMEFORTHREADS;
                    lock (openThreads.SyncRoot)
                    {
                        openThreads.Add(t);
                    }
                    t.Start();
                }
            }
        }

        private Form owner;
        private bool ownerSet;
        private bool StopFlag
        {
            get
            {
                lock (this.stopFlagLock)
                {
                    return stopFlag;
                }
            }
            set
            {
                lock (this.stopFlagLock)
                {
                    stopFlag = value;
                }
            }
        }

        /// <summary>
        /// Dispose makes the monitor loop end. The OCR temp folder and everything in it is deleted
        /// when the object is finalized, unless another scriptlet of the site already deleted it
        /// or still has a file in it open.
        /// </summary>
        ~PluginBase()
        {
            // Dispose sets ownerSet with a null owner, which the monitor acts on at its next pass.
            Dispose();
            if (tmpFolderOCR != null && tmpFolderOCR != string.Empty && Directory.Exists(tmpFolderOCR))
            {
                try
                {
                    Directory.Delete(tmpFolderOCR, true);
                }
                catch (IOException)
                {
                    // A file still open in it keeps the folder, which the site's next grab uses again.
                }
            }        
        }

        /// <summary>
        /// Max. number of threads allowed
        /// </summary>
        public byte ThreadsAllowed
        {
            set
            {
                _threadsAllowed = value;
                // The interval rises with the thread count: 1 gives 100-90=10 ms, 3 gives
                // 100-30=70 ms (the initial value), and 10 gives 100-9=91 ms. A value of 0 throws
                // DivideByZeroException, because this is integer division.
                monitorInterval = 100-(90 / value);
            }
            get
            {
                return _threadsAllowed;
            }
        }

        public int OpenThreadsCount
        {
            get
            {
                // Reports the larger of running workers and queued records, so it is zero only
                // when both are. The monitor raises OutOfThreads on that.
                int opened = openThreads.Count;
                int snaps = datasnapshots.Count;
                return (opened > snaps) ? opened : snaps ;
            }
        }

        public void Stop()
        {
            // Only sets the flag. The monitor acts on it at its next pass, and analiseRecords
            // stops queuing further pieces.
            StopFlag = true;            
        }

        /// <summary>
        /// Each pass sleeps, prunes dead workers, sleeps again, and learns the owner form from the
        /// top queued record. It then reports status and either aborts everything or fills free
        /// slots.
        /// </summary>
        private void ThreadMonitor()
        {            
            int count = 0;
            do
            {
                //threadmonitoring
                Thread.Sleep(monitorInterval);
                lock (openThreads.SyncRoot)
                {
                    try
                    {
                        count = openThreads.Count;
                        // Walks backwards so RemoveAt does not shift items not yet visited.
                        for (int i = count - 1; i > -1; i--)
                        {
                            Thread t = (Thread)openThreads[i];
                            if (t.Name == NAMEFORTHREADS)
                            {
                                if (!(t.IsAlive))
                                {
                                    openThreads.RemoveAt(i);
                                    Application.DoEvents();
                                }
                            }
                            else //UI thread probably
                            {
                                openThreads.RemoveAt(i); //otherwise some threads might stay forever
                            }
                        }
                    }
                    catch
                    {}
                }
                //monitoring the form's exit
                Thread.Sleep(monitorInterval);
                // The owner is taken from the top record once it has a Parent. After that it is
                // replaced only by Dispose, which sets it to null.
                if (!ownerSet)
                {
                    if (datasnapshots.Count > 0)
                    {
                        lock (datasnapshots.SyncRoot)
                        {
                            SnapshotImage first = (SnapshotImage)datasnapshots.Peek();
                            if (first.Parent != null)
                            {
                                owner = first.Parent;
                                ownerSet = true;
                            }
                        }
                    }
                }

                if (StatusUpdate != null)
                {
                    StatusUpdate("Threads: " + count + "; Data Snapshots: " + datasnapshots.Count);
                }

                // Stop, Dispose (null owner) or a disposed owner form trigger the abort. StopFlag
                // is not reset here, so while it stays true, every pass aborts again and no new
                // workers start; analiseRecords clears it.
                if (StopFlag || ( ownerSet && owner == null ) || (ownerSet && owner.IsDisposed) )
                {
                    // Holding stopFlagLock makes Stop and the StopFlag getter wait until the abort
                    // and the clear are done.
                    lock (stopFlagLock)
                    {
                        lock (openThreads.SyncRoot)
                        {
                            for (int i = openThreads.Count - 1; i > -1; i--)
                            {
                                Thread t = (Thread)openThreads[i];
                                t.Abort();
                            }
                        }
                        lock (datasnapshots.SyncRoot)
                        {
                            datasnapshots.Clear();
                        }
                    }
                }
                else
                {
                    //keep all the threads busy if any more data waiting
                    if (openThreads.Count < ThreadsAllowed)
                    {
                        // MyInit subscribed PluginBase_ThreadSlotsFree, so this starts workers for
                        // waiting records.
                        ThreadSlotsFree();                   
                    }
                }

                // Raised on every pass while nothing runs or waits, not just once.
                if (OutOfThreads != null && OpenThreadsCount < 1)
                {
                    OutOfThreads();
                }

                // Dispose ends the loop here, while a disposed form ends it at the loop condition.
                if (ownerSet && owner == null)
                {
                    break;
                }
            }
            while (!ownerSet || !(owner.IsDisposed));
        }

        /// <summary>
        /// Sets the worker delegate, makes the OCR temp folder, clears StopFlag and pushes each
        /// piece as a record with the same parent, parameters and key. The monitor processes
        /// records on its own thread, so this returns before they are done. A Stop during the loop
        /// leaves the remaining pieces unqueued.
        /// </summary>
        public void analiseRecords(analiseOneRecord doOneRecord, string[] pieces, RequestParams requestParams, ref Form parent, string cacheKey)
        {
            doOneRecordRef = doOneRecord;

            //create temporary folder
            try
            {
                // The cast needs the instance to implement iScriptlet. If it does not, or the site
                // name makes a bad path, the catch uses the ocr_temp folder instead.
                tmpFolderOCR = Application.LocalUserAppDataPath + "\\" + ((iScriptlet)this).SiteName + "\\";
                Directory.CreateDirectory(tmpFolderOCR);
            }
            catch
            {
                tmpFolderOCR = Application.LocalUserAppDataPath + "\\ocr_temp\\";
                Directory.CreateDirectory(tmpFolderOCR);
            }

            //Initially set flag to false
            this.StopFlag = false;

            //Start sending bits
            int num = pieces.Length;
            for (int i = 0; i < num; i++)
            {
                if (StopFlag)
                {
                    //Immediately exit the loop (and thread)
                    return;
                }
                Push(pieces[i], ref parent, requestParams, cacheKey);
            }            
       }

        public string Province
        {
            get { return _province; }
            set { _province = value; }
        }
        public string TotalN
        {
            get { return _totalN; }
            set { _totalN = value; }
        }
        public string LastPrintedN
        {
            get { return _lastPrintedN; }
            set { _lastPrintedN = value; }
        }
        public string Category
        {
            get { return _category; }
            set { _category = value; }
        }
        public NameValueCollection Param
        {
            get
            {
                return _param;
            }
            set
            {
                _param = value;
            }
        }

        /// <summary>
        /// SnapshotImage
        /// </summary>
        public SnapshotImage Pop()
        {
            SnapshotImage result = null;
            lock (datasnapshots.SyncRoot)
            {
                if (datasnapshots.Count > 0)
                {
                    result = (SnapshotImage)datasnapshots.Pop();
                }
            }
            return result;
        }

        public event Del_outOfThreads OutOfThreads;
        public event Del_message StatusUpdate;
        private event Del_outOfThreads ThreadSlotsFree;
        
        public void Push(string strInfo, ref Form parent, RequestParams param, string cacheKey)
        {            
            // Only queues the record; the monitor starts a worker for it on a later pass if a slot
            // is free.
            SnapshotImage data = new SnapshotImage(strInfo, ref parent, param, cacheKey);
            lock (datasnapshots.SyncRoot)
            {
                datasnapshots.Push(data);
            }
        }

        public static void cutAllBeforeFirst(ref string strWhere, string strBeforeWhat)
        {
            // The search starts at index 1, so a marker at position 0 is skipped and the next one
            // is used. For example, "<td>a<td>b" cut before "<td>" becomes "<td>b". With no later
            // marker, the string is unchanged.
            int loc = strWhere.IndexOf(strBeforeWhat, 1);
            if (loc > 0)
            {
                strWhere = strWhere.Substring(loc);
            }
        }

        /// <summary>
        /// Works in three passes: remove script blocks, drop text before a stray '&gt;', then
        /// remove each '&lt;...&gt;' pair in turn. For example, "a&lt;b&gt;c&lt;/b&gt;d" becomes
        /// "ac&lt;/b&gt;d" and then "acd". The argument itself is not changed.
        /// </summary>
        public static string stripTags(ref string str)
        {
            if (str == null) { return string.Empty; };
            string result = str;
            
            //remove scripts           
            int pos1 = result.IndexOf("<script", 0);
            int pos2 = result.IndexOf("</script>", 0);
            // This loop runs only while '<script' is found after index 0, and later searches also
            // start at index 1.
            while( (pos1 > 0) && (pos2 > pos1) )
            {
                result = result.Substring(0,pos1) + result.Substring(pos2+9);
                //THESE SECOND lines
                pos1 = result.IndexOf("<script", 1);
                pos2 = result.IndexOf("</script>", 1);
                //ARE LIKE A CRUTCH                
            }
            //some pages are JS generated, then may be errors in that JS code - check for and cut them all
            while (true)
            {
                pos1 = result.IndexOf("<", 0);
                pos2 = result.IndexOf(">", 0);
                // When a '>' comes before the first '<', everything before that '<' is dropped.
                // For example, "x>y<z>w" becomes "<z>w", and then the last pass turns it into "w".
                if ((pos1 > -1) && (pos2 > -1) && (pos2 < pos1))
                {
                    result = result.Substring(pos1);
                }
                else { break; }
            }
            //and now remove all tags
            while ( (pos1 > -1) && (pos2 > pos1) )
            {
                result = result.Substring(0, pos1) + result.Substring(pos2+1);
                //THIS LINES
                pos1 = result.IndexOf("<", 0);
                pos2 = result.IndexOf(">", 0);
                //ARE LIKE A CRUTCH  - NECESSARY TO TRAP ERRONEOUS XHTML WITH UNCLOSED >
            }
            return result;
        }

        public static string ExtractBetwean(ref string strWhere, string strStart, string strStop)
        {
            // For null or empty input, the result is an empty string.
            if (strWhere != null && strWhere != string.Empty)
            {
                int positionOfStart, positionOfEnd, startMarkerIndex;                
                // A missing start marker means the text is read from index 0; an empty or missing
                // stop marker means it is read to the end. For example, "a[b]c" with "[" and "]"
                // gives "b", while with start "x" it gives "a[b". The stop marker is searched only
                // after the start marker.
                if (strStart.Equals(string.Empty))
                {
                    positionOfStart = 0;
                }
                else
                {
                    startMarkerIndex = strWhere.IndexOf(strStart);
                    if (startMarkerIndex < 0)
                    {
                        positionOfStart = 0;
                    }
                    else
                    {
                        positionOfStart = startMarkerIndex + strStart.Length;
                    }
                }
                if (strStop.Equals(string.Empty))
                {
                    positionOfEnd = strWhere.Length;
                }
                else
                {
                    positionOfEnd = strWhere.IndexOf(strStop, positionOfStart);
                }
                if (positionOfEnd < 0)
                {
                    positionOfEnd = strWhere.Length;
                }
                if ((positionOfEnd - positionOfStart) > 0)
                {
                    return strWhere.Substring(positionOfStart, positionOfEnd - positionOfStart);
                }
                else
                {
                    return string.Empty;
                }
            }
            else { return string.Empty; }
        }

        public static string makeNiceLine(string s)
        {            
            string result;
            if (s == null)
            { 
                result = string.Empty;
            }
            else
            {                
                // Removes form feed, newline, carriage return, tab, vertical tab and the two other
                // listed control characters; spaces are kept.
                Regex reg = new Regex("[\f\n\r\t\v\x0010\x0013]", RegexOptions.IgnoreCase | RegexOptions.Compiled);
                result = reg.Replace(s, string.Empty);
            }
            return result;
        }

        public static bool IsNormalString(string s)
        {
            // A string of whitespace only counts as not normal.
            return ((s != null) && (s.Trim().Length > 0));    
        }

        public static string AddTableTag(string s)
        {
            if (!string.IsNullOrEmpty(s))
            {
                return "<TABLE>" + s + "</TABLE>";
            }
            else
            {
                return "<TABLE></TABLE>";
            }
        }

        public static string getGroup(string pattern, ref string source, int GroupN)
        {
            Regex groupReg = new Regex(pattern, RegexOptions.IgnoreCase | RegexOptions.Compiled);
            Match match = groupReg.Match(source);
            // Only the first match is used. A group that did not take part in the match also
            // yields an empty string.
            return match.Success? match.Groups[GroupN].Value : string.Empty;
        }

        public static string[] getMatches(string pattern, ref string source)
        {
            ArrayList matches = new ArrayList();
            // Collects the whole text of every non-overlapping match in order. Multiline makes ^
            // and $ match at line breaks.
            Regex regex = new Regex(pattern, RegexOptions.IgnoreCase | RegexOptions.Multiline | RegexOptions.Compiled);
            for (Match match = regex.Match(source); match.Success; match = match.NextMatch())
            {
                matches.Add(match.Groups[0].Value);
            }
            return (string[])matches.ToArray(typeof(string));
        }
        
        public static string[] getMatches(string pattern, ref string source, int group)
        {
            ArrayList matches = new ArrayList();
            Regex regex = new Regex(pattern, RegexOptions.IgnoreCase | RegexOptions.Multiline | RegexOptions.Compiled);
            for (Match match = regex.Match(source); match.Success; match = match.NextMatch())
            {
                // Same scan as above, but collects the given group from each match.
                matches.Add(match.Groups[group].Value);
            }
            return (string[])matches.ToArray(typeof(string));
        }

        // Returns a resized copy of the given image
        // Image - the image to be resized
        // image_width - the image's new width
        // image_height - the image's new height
        // disposeSourceImage - if true, the source image will be disposed 
        // before returning the new image
        private Image ResizeImage(Image oImg, int image_width, int image_height, bool disposeSourceImage)
        {
            try
            {
                // The image is stretched to exactly the given size, without keeping its aspect
                // ratio.
                Image final_image = new Bitmap(image_width, image_height, oImg.PixelFormat);
                using (Graphics graphic = Graphics.FromImage(final_image))
                {
                    graphic.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
                    graphic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
                    graphic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                    Rectangle new_size = new Rectangle(0, 0, image_width, image_height);
                    graphic.DrawImage(oImg, new_size);
                }
                return final_image;
            }
            finally
            {
                // The source is disposed even when drawing throws.
                if (disposeSourceImage)
                {
                    oImg.Dispose();
                }
            }
        }
        
        /// <summary>
        /// OCR of an image through MODI, unless OCR was found unavailable. An image smaller than
        /// minWidth x minHeight is enlarged first; the image is saved as a TIFF in the OCR temp
        /// folder, and MODI reads and recognizes it there.
        /// </summary>
        private void ParseImage(Image image, MiLANGUAGES language, bool disposeSourceImage)
        {
            if (!OCRavailable)
                return;
            // Tracks whether this method must dispose the image it ends up holding. A resized copy
            // is always its own, and the original is its own only when the caller asked for that.
            bool ownImage = disposeSourceImage;
            if (image.Width < minWidth || image.Height < minHeight)
            {
                image = ResizeImage(image, Math.Max(image.Width, minWidth), Math.Max(image.Height, minHeight), disposeSourceImage);
                ownImage = true;
            }
            // A new GUID name keeps concurrent calls from sharing a file.
            string file = (tmpFolderOCR ?? Path.GetTempPath()) + Guid.NewGuid() + ".tif";
            try
            {
                image.Save(file, System.Drawing.Imaging.ImageFormat.Tiff);
                Document document;
                try
                {
                    document = new Document();
                }
                catch (DllNotFoundException e)
                {
                    // A system without COM has no MODI either: this is reported as COM reports a
                    // class that is not registered.
                    throw new COMException(e.Message, unchecked((int)0x80040154));
                }
                document.Create(file);
                document.OCR(language, true, true);
                document.Close(false);
            }
            finally
            {
                if (ownImage)
                    image.Dispose();
                // The TIFF is deleted even when OCR fails, and the exception still reaches the
                // caller, which is how MyInit detects a missing MODI.
                File.Delete(file);
            }
        }

        public string getHTML(Uri url, RequestParams param)
        {
            string result = string.Empty;
            CookieCollection cookies = param.Cookies;
            byte[] postData = param.Postdata;
            System.Text.Encoding encoding = param.Encoding;

            try
            {                
                // Tries up to the number of in-use proxies, capped at 3, stopping at the first
                // call that does not throw NoResponseException. For example, 5 proxies give 3
                // tries, and an empty list gives none.
                int proxyCount = InetCommunication.InUseProxyList.Count;
                if (proxyCount > 3) { proxyCount = 3; }
                for (byte i = 1; i <= proxyCount; i++)
                {
                    try
                    {
                        result = tools.getHTML(url, ref cookies, string.Empty, ref postData, ref encoding, true);
                        break;
                    }
                    catch(InetCommunication.NoResponseException)
                    {
                    }
                }
                // An empty result, whether from failures or from an empty page, gets one more try
                // with the same flag.
                if (result == string.Empty)
                {
                    result = tools.getHTML(url, ref cookies, string.Empty, ref postData, ref encoding, true);
                }
            }
            catch (InetCommunication.NoResponseException)
            {
                try
                {
                    // If that last try also throws, one call with false is made. A failure there
                    // leaves the empty string, which still passes through RemoveFrames.
                    result = tools.getHTML(url, ref cookies, string.Empty, ref postData, ref encoding, false);
                }
                catch (InetCommunication.NoResponseException)
                {
                    
                }
            }
            return tools.RemoveFrames(result, ref cookies, string.Empty, ref postData, ref encoding, true);
        }

        private bool disposed;
        public void Dispose()
        {
            // Repeat calls do nothing. On its next pass, the monitor sees ownerSet with a null
            // owner, aborts the workers, clears the queue and leaves its loop. The temp folder is
            // not deleted here.
            if (!disposed)
            {
                disposed = true;
                this.ownerSet = true;
                this.owner = null; //this will force monitor to exit the loop
            }
        }
    }
}
