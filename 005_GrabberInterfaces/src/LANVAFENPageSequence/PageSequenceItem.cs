/*
 * Represents one page in a chain of grabbed pages. Each item links back to the previous item and
 * forward through a key computed from the next page's URL and request parameters. Grab results are
 * read lazily from the history cache under this item's key the first time GrabResults is asked
 * for. The next-page properties read from and write to that cached item. Sequence and PreviousPage
 * are written under their own locks, while reads take no lock.
 */
using System;
using System.Net.Sockets;
using System.Net.Mail;
using BraviVia;
using Microsoft.Practices.EnterpriseLibrary.Caching;

namespace GrabberInterfaces
{
    namespace LANVAFENPageSequence
    {
        public class PageSequenceItem
        {
            private PageSequenceItem previousPage;
            private object previousPageLock = new object();

            private Uri url;
            private string key;
            /// <summary>
            /// Empty means not yet computed. NextCacheKey fills it once and reuses it after that,
            /// so later changes to the next page URL or parameters do not change the key.
            /// </summary>
            private string nextKey = string.Empty;
            private CacheManager historyCache;
            private CacheItem grabResults;
            private object sequenceLock = new object();
            private PageSequence sequence;
            private RequestParams requestParams;

            public string CacheKey
            {
                get { return key; }
            }

            public Uri Url { get { return url; } }
            public RequestParams RequestParameters { get { return requestParams; } }

            public PageSequence Sequence
            {
                get
                {
                    return sequence;
                }
                set
                {
                    lock (sequenceLock)
                    {
                        sequence = value;
                    }
                }
            }

            public string NextCacheKey
            {
                get
                {
                    // With no results, no next URL or no parameters the key is empty, and nothing
                    // is remembered in that case, so a later call tries again.
                    if (GrabResults == null || GrabResults.NextPageUrl == null || GrabResults.RequestParams == null)
                    {
                        return string.Empty;
                    }
                    else
                    {
                        if (nextKey == string.Empty)
                        {
                            // A next URL with no post data gives the URL text itself as the key;
                            // with post data, the Base64 of the bytes is appended.
                            nextKey = GrabResults.RequestParams.GetHashCodeString(GrabResults.NextPageUrl);
                        }

                        return nextKey;
                    }
                }
            }

            public PageSequenceItem PreviousPage
            {
                get
                {
                    return previousPage;
                }
                set
                {
                    lock (previousPageLock)
                    {
                        previousPage = value;
                    }
                }
            }

            public Uri NextPageURI
            {
                get
                {
                    if (GrabResults == null)
                    {
                        return null;
                    }
                    else
                    {
                        return GrabResults.NextPageUrl;
                    }
                }
                set
                {
                    // The setter dereferences GrabResults directly, so the cache must already hold
                    // an entry under this item's key, or the results must have been loaded.
                    GrabResults.NextPageUrl = value;
                }
            }

            public RequestParams NextPageRequestParams
            {
                get
                {
                    if (GrabResults == null)
                    {
                        return null;
                    }
                    else
                    {
                        return GrabResults.RequestParams;
                    }
                }
                set
                {
                    // Like the URL setter, this needs cached results to exist under the key.
                    GrabResults.RequestParams = value;
                }
            }

            public CacheItem GrabResults
            {
                get
                {
                    // A miss leaves grabResults null, so a later call checks the cache again. Once
                    // found, the item is kept and the cache is not read again.
                    if (grabResults == null)
                    {
                        if (historyCache.Contains(key))
                        {
                            grabResults = (CacheItem)historyCache[key];
                        }
                    }
                    return grabResults;
                }
            }

            /// <summary>
            /// Only stores its arguments; nothing is read from the cache until GrabResults is first
            /// used.
            /// </summary>
            public PageSequenceItem(CacheManager cache, Uri uri, RequestParams requestparams, string cacheKey)
            {
                this.url = uri;
                this.key = cacheKey;
                this.historyCache = cache;
                this.requestParams = requestparams;
            }
        }

    }
}
