/*
 * Carries one queued piece of text together with its form, its request parameters and its cache
 * key for PluginBase's queue.
 */
using System.Windows.Forms;

namespace GrabberInterfaces
{
    public class SnapshotImage
    {
        private string _strInfo;
        private Form _parent;
        private RequestParams param;
        private string cacheKey;

        public RequestParams Params
        {
            get
            {
                return param;
            }
            set
            {
                param = value;
            }
        }

        /// <summary>
        /// PluginBase's monitor reads this from the top queued record to learn which form's
        /// disposal ends grabbing.
        /// </summary>
        public Form Parent
        {
            get
            {
                return _parent;
            }
            set
            {
                _parent = value;
            }
        }

        public string StrInfo
        {
            get
            {
                return _strInfo;
            }
            set
            {
                _strInfo = value;
            }
        }

        public string CacheKey
        {
            get
            {
                return cacheKey;
            }
            set
            {
                cacheKey = value;
            }
        }

        /// <summary>
        /// The form is passed by ref, but only its current reference is stored, so reassigning the
        /// caller's variable later does not affect this record.
        /// </summary>
        public SnapshotImage(string strInfo_, ref Form parent_, RequestParams requestParams, string cacheKey_)
        {
            this._strInfo = strInfo_;
            this._parent = parent_;
            this.param = requestParams;
            this.cacheKey = cacheKey_;
        }
    }
}
