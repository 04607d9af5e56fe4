// Stand-in for the outside Bamboo.Prevalence library: only the ReaderWriterList members the
// project calls, an ArrayList guarded by a reader/writer lock.
using System;
using System.Collections;
using System.Threading;

namespace Bamboo.Prevalence.Collections
{
    [Serializable]
    public class ReaderWriterList : IList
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

        // A combo box bound to the list (DataSource) takes it through IList.
        int IList.IndexOf(object value) { return Read(() => _list.IndexOf(value)); }
        void IList.Insert(int index, object value) { Write(() => { _list.Insert(index, value); return 0; }); }
        void IList.RemoveAt(int index) { Write(() => { _list.RemoveAt(index); return 0; }); }
        bool IList.IsReadOnly { get { return false; } }
        bool IList.IsFixedSize { get { return false; } }
        void ICollection.CopyTo(Array array, int index) { ToArray().CopyTo(array, index); }
        object ICollection.SyncRoot { get { return this; } }
        bool ICollection.IsSynchronized { get { return true; } }

        // Enumerates a snapshot, so the list may change while a caller walks it.
        public IEnumerator GetEnumerator() { return ToArray().GetEnumerator(); }
    }
}
