using System;

namespace GrabberInterfaces.LANVAFENPageSequence
{
    /// <summary>
    /// Represents the collection of PageSequence items.
    /// </summary>
    public class GrabSequence : System.Collections.CollectionBase
    {
        public void Add(PageSequence sequence)
        {
            lock (InnerList.SyncRoot)
            {
                InnerList.Add(sequence);
            }
        }

        /// <summary>
        /// Returns the item from the sequence by index
        /// </summary>
        public PageSequence this[int i]
        {
            get { return (PageSequence)InnerList[i]; }
            set { InnerList[i] = value; }
        }
        /// <summary>
        /// Returns the linkage PageSequence from the sequence.
        /// If the sequence is still empty returns null.
        /// </summary>
        public PageSequence LastSequence
        {
            get
            {
                if (InnerList.Count > 0)
                    return (PageSequence)InnerList[InnerList.Count - 1];
                else return null;
            }
        }
        /// <summary>
        /// Returns flag of expectation of grab results for more pages links
        /// from the sequence.
        /// </summary>
        public bool ExpectsMorePages
        {
            get
            {
                // Any sequence, not only the last, makes this true.
                foreach (PageSequence ps in InnerList)
                    if (ps.ExpectsMorePages) return true;

                return false;
            }
        }

        /// <summary>
        /// Returns the average length of the data on the linkage page in the sequence.
        /// </summary>
        public int GetAveragePageLength(int sampledepth)
        {
            int averagelen = 0;

            // Zero or negative means every row of the last sequence. At least one sequence must
            // have been added, since LastSequence is null otherwise.
            if (sampledepth <= 0)
                sampledepth = LastSequence.RowsCount;

            if (sampledepth > LastSequence.RowsCount)
                sampledepth = LastSequence.RowsCount;

            // A depth of 1 gives the length of the first page's data, and an empty sequence 0.
            if (sampledepth > 0)
            {
                System.Collections.IEnumerator en = LastSequence.GetEnumerator();
                if (en.MoveNext())
                {
                    CacheItem results = ((PageSequenceItem)en.Current).GrabResults;
                    if (results != null)
                        averagelen = results.CatchedTable.Length;

                    int count = 1;
                    // Items without grab results still use up the sample depth.
                    while (en.MoveNext() && count < sampledepth)
                    {
                        count++;
                        results = ((PageSequenceItem)en.Current).GrabResults;
                        if (results != null)
                            averagelen = (averagelen + results.CatchedTable.Length) / 2;
                    }
                }
            }

            return averagelen;
        }

        /// <summary>
        /// Clear the sequence.
        /// </summary>
        public new void Clear()
        {
            // Each sequence is emptied under its own lock before the list drops it, so references
            // held elsewhere also see it empty.
            foreach (PageSequence ps in InnerList)
                lock (ps.SyncRoot)
                    ps.Clear();

            lock (InnerList.SyncRoot)
                base.Clear();
        }
    }
}
