/*
 * Wraps a dictionary enumerator so keys and movement pass through unchanged, while each value is
 * converted whenever it is read.
 */
namespace App.Records
{
    internal sealed class TransformingDictionaryEnumerator : System.Collections.IDictionaryEnumerator, System.Collections.IEnumerator
    {
        private ValueConverter converter;
        private System.Collections.IDictionaryEnumerator inner = null;
        internal TransformingDictionaryEnumerator (System.Collections.IDictionaryEnumerator inner, ValueConverter converter) { this.inner = inner; this.converter = converter; }
        /// <summary>
        /// Null values skip the converter and return null; any other value is converted again on
        /// every read, with no caching.
        /// </summary>
        protected object ConvertValue (object value) { if ((value == null)) return null; return converter.Invoke(value); }
        public System.Collections.DictionaryEntry Entry { get { return new System.Collections.DictionaryEntry(this.Key, this.Value); } }
        public object Key { get { return this.inner.Key; } }
        public object Value { get { return ConvertValue(this.inner.Value); } }
        public bool MoveNext () { return this.inner.MoveNext(); }
        public void Reset () { this.inner.Reset(); }
        /// <summary>
        /// Returns the entry holding the converted value, so a foreach over this enumerator also
        /// sees converted values.
        /// </summary>
        public object Current { get { return this.Entry; } }
    }
}
