// Stand-in for Enterprise Library's Caching block (Microsoft.Practices.EnterpriseLibrary.Caching),
// which NuGet does not serve: an in-memory cache of items by key, with the members the grabber's
// page sequences call and Add, which puts an item in.
using System.Collections;

namespace Microsoft.Practices.EnterpriseLibrary.Caching
{
    public class CacheManager
    {
        private readonly Hashtable items = Hashtable.Synchronized(new Hashtable());

        /// <summary>Puts the value under the key, replacing any item already there.</summary>
        public void Add(string key, object value)
        {
            items[key] = value;
        }

        public bool Contains(string key)
        {
            return items.ContainsKey(key);
        }

        /// <summary>The item under the key, or null.</summary>
        public object this[string key]
        {
            get { return items[key]; }
        }
    }
}
