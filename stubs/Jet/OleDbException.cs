// Stand-in for System.Data.OleDb's exception and error list over the Jet 4.0 provider: carries the
// SQLite error (message, and its result code as NativeError).
using System.Collections;
using System.Data.Common;

namespace System.Data.OleDb
{
    /// <summary>
    /// Each exception carries exactly one error, built from its message and code. Here SQLState is
    /// empty and Source is fixed, whereas the real provider gives one error per provider record,
    /// each with its own state.
    /// </summary>
    public sealed class OleDbException : DbException
    {
        internal OleDbException(string message, int nativeError, Exception inner) : base(message, inner)
        {
            Errors = new OleDbErrorCollection(new OleDbError(message, nativeError));
        }

        public OleDbErrorCollection Errors { get; }
    }

    public sealed class OleDbError
    {
        internal OleDbError(string message, int nativeError) { Message = message; NativeError = nativeError; }

        public string Message { get; }
        public int NativeError { get; }
        public string Source { get { return "Microsoft JET Database Engine"; } }
        public string SQLState { get { return ""; } }
        public override string ToString() { return Message; }
    }

    public sealed class OleDbErrorCollection : ICollection
    {
        private readonly OleDbError[] items;

        internal OleDbErrorCollection(params OleDbError[] errors) { items = errors; }

        public OleDbError this[int index] { get { return items[index]; } }
        public int Count { get { return items.Length; } }
        bool ICollection.IsSynchronized { get { return false; } }
        object ICollection.SyncRoot { get { return this; } }
        public void CopyTo(Array array, int index) { items.CopyTo(array, index); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }
}
