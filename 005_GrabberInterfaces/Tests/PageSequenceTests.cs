/*
 * Tests build the pages of a listing whose grab results sit in a CacheManager, keyed by each
 * request's hash code string. They check that PageSequence links the pages by next-page keys in
 * whatever order they arrive. Page fills a CacheItem with rows and, unless the page is the last, a
 * next URL, stores it, and wraps it in a PageSequenceItem that reads from the same cache. The
 * tests also cover GrabSequence's page-length averages and Clear, and RequestParams.Clone and
 * GetHashCodeString.
 */
using System;
using GrabberInterfaces.LANVAFENPageSequence;
using Microsoft.Practices.EnterpriseLibrary.Caching;
using Xunit;

namespace GrabberInterfaces.Tests
{
    /// <summary>
    /// Pages of a listing, their grab results in the history cache, and the sequences they
    /// are ordered into by next-page keys.
    /// </summary>
    public class PageSequenceTests
    {
        /// <summary>
        /// One cache for each test instance, shared by every page the test makes.
        /// </summary>
        private readonly CacheManager cache = new CacheManager();

        /// <summary>
        /// A page with the given number of rows, linking to the next page when there is one.
        /// </summary>
        private PageSequenceItem Page(int n, int rows, bool last)
        {
            RequestParams param = new RequestParams();
            Uri url = new Uri("http://127.0.0.1/list?page=" + n);
            CacheItem results = new CacheItem();
            for (int i = 0; i < rows; i++)
                results.Add("Plumbers", new[] { "Firm " + n + "." + i, "555-01" + i });
            if (!last)
            {
                results.NextPageUrl = new Uri("http://127.0.0.1/list?page=" + (n + 1));
                // RequestParams are attached only to a page that has a next page.
                results.RequestParams = param;
            }
            // Without post data the key is the URL string itself, so a page's key equals its
            // predecessor's NextPageUrl; first.NextCacheKey matching page 2's URL depends on this.
            cache.Add(param.GetHashCodeString(url), results);
            return new PageSequenceItem(cache, url, param, param.GetHashCodeString(url));
        }

        [Fact]
        public void PagesAreOrderedByTheirNextPageKeys()
        {
            PageSequenceItem first = Page(1, 4, false), second = Page(2, 2, false), third = Page(3, 2, true);
            PageSequence sequence = new PageSequence();
            sequence.Add(first);
            // The third page waits until the second, whose next key it is, arrives.
            sequence.Add(third);
            // Page 3 is held back and not counted until the page before it arrives.
            Assert.Equal(1, sequence.Count);
            Assert.True(sequence.ExpectsMorePages);
            Assert.Same(third, sequence.FindPage("http://127.0.0.1/list?page=3"));
            sequence.Add(second);
            Assert.Equal(3, sequence.Count);
            Assert.Same(third, sequence.LastInQueue);
            Assert.Same(second, third.PreviousPage);
            Assert.Same(sequence, third.Sequence);
            Assert.False(sequence.ExpectsMorePages);
            // 4 + 2 + 2 rows across the three pages.
            Assert.Equal(8, sequence.RowsCount);
            Assert.Equal("http://127.0.0.1/list?page=2", first.NextCacheKey);
            Assert.Equal("Firm 1.3", first.GrabResults.GetValues(3)[0]);
            Assert.Equal("Plumbers", first.GrabResults.GetCategory(3));

            GrabSequence grab = new GrabSequence();
            grab.Add(sequence);
            Assert.False(grab.ExpectsMorePages);
            // The average is halved in with each page from the top: (2 + 2) / 2, then (2 + 4) / 2.
            Assert.Equal(3, grab.GetAveragePageLength(0));
            Assert.Equal(2, grab.GetAveragePageLength(1));
            grab.Clear();
            // Clearing the grab also empties the sequences it held.
            Assert.Equal(0, sequence.Count);
            Assert.Null(grab.LastSequence);
        }

        [Fact]
        public void PagesArrivingInAnyOrderAreOrderedByTheirNextPageKeys()
        {
            PageSequenceItem[] pages = { Page(1, 1, false), Page(2, 1, false), Page(3, 1, false), Page(4, 1, true) };
            PageSequence sequence = new PageSequence();
            foreach (int n in new[] { 0, 3, 2, 1 })
                sequence.Add(pages[n]);
            // ToArray lists the last page first, whatever the order of arrival.
            Assert.Equal(new object[] { pages[3], pages[2], pages[1], pages[0] }, sequence.ToArray());
            Assert.False(sequence.ExpectsMorePages);
        }

        [Fact]
        public void ResultsAreReadFromTheCacheWhenTheyArrive()
        {
            PageSequenceItem page = new PageSequenceItem(cache, new Uri("http://127.0.0.1/late"), null, "late");
            // Until the cache holds the key, the item has no results, an empty next key and no
            // next URI.
            Assert.Null(page.GrabResults);
            Assert.Equal("", page.NextCacheKey);
            Assert.Null(page.NextPageURI);
            cache.Add("late", new CacheItem());
            // The results are looked up in the cache on each read, so they appear once they are
            // added.
            Assert.NotNull(page.GrabResults);
            page.NextPageURI = new Uri("http://127.0.0.1/later");
            // Setting NextPageURI writes through to the cached results.
            Assert.Equal(new Uri("http://127.0.0.1/later"), page.GrabResults.NextPageUrl);
        }

        [Fact]
        public void RequestParamsCloneCopiesAndKeysIncludePostData()
        {
            RequestParams param = new RequestParams();
            param.Postdata = new byte[] { 1, 2, 3 };
            param.Headers = "Accept: text/html";
            param.Cookies = new System.Net.CookieCollection();
            RequestParams copy = param.Clone();
            // Clone copies the post-data array but shares the cookie collection, so cookies added
            // through the copy show up in the original.
            Assert.NotSame(param.Postdata, copy.Postdata);
            Assert.Equal(param.Postdata, copy.Postdata);
            Assert.Same(param.Cookies, copy.Cookies);
            Uri url = new Uri("http://127.0.0.1/find");
            // With post data set, the key has a suffix after the URL; a fresh RequestParams gives
            // the bare URL.
            Assert.Equal("http://127.0.0.1/findAQID", param.GetHashCodeString(url));
            Assert.Equal("http://127.0.0.1/find", new RequestParams().GetHashCodeString(url));
        }
    }
}
