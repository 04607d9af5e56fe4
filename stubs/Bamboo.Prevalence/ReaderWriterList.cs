// Stand-in for the outside Bamboo.Prevalence library: only the ReaderWriterList members the
// project calls, an ArrayList guarded by a reader/writer lock.
using System;
using System.Collections;
using System.Threading;

namespace Bamboo.Prevalence.Collections
{
    [Serializable]
    public class ReaderWriterList : IEnumerable
    {
        private readonly ArrayList _list = new ArrayList();

        [NonSerialized]
        private ReaderWriterLock _lock;

        private ReaderWriterLock Lock
        {
            get
            {
                if (_lock == null)
                    Interlocked.CompareExchange(ref _lock, new ReaderWriterLock(), null);
                return _lock;
            }
        }

        private T Read<T>(Func<T> f)
        {
            Lock.AcquireReaderLock(Timeout.Infinite);
            try { return f(); }
            finally { Lock.ReleaseReaderLock(); }
        }

        private T Write<T>(Func<T> f)
        {
            Lock.AcquireWriterLock(Timeout.Infinite);
            try { return f(); }
            finally { Lock.ReleaseWriterLock(); }
        }

        public object this[int index]
        {
            get { return Read(() => _list[index]); }
            set { Write(() => _list[index] = value); }
        }

        public int Count { get { return Read(() => _list.Count); } }

        public int Add(object value) { return Write(() => _list.Add(value)); }

        public void Remove(object value) { Write(() => { _list.Remove(value); return 0; }); }

        public bool Contains(object value) { return Read(() => _list.Contains(value)); }

        public void Clear() { Write(() => { _list.Clear(); return 0; }); }

        public void Sort() { Write(() => { _list.Sort(); return 0; }); }

        public void Sort(IComparer comparer) { Write(() => { _list.Sort(comparer); return 0; }); }

        public object[] ToArray() { return Read(() => _list.ToArray()); }

        // Enumerates a snapshot, so the list may change while a caller walks it.
        public IEnumerator GetEnumerator() { return ToArray().GetEnumerator(); }
    }
}
