/*
 * Wraps a StringBuilder with chainable append, insert and remove methods, so text can be built
 * from strings, characters, objects and byte ranges. Bytes become characters through the encoding
 * EncodingHelper2.Latin1 returns, and ToByteArray converts the finished text back through
 * EncodingHelper2.TextToBytes. Every mutator returns the same instance.
 */
using System;
namespace App.Records
{
    
    [System.Reflection.DefaultMember("Item")]
    sealed class TextBuilder
    {
        private System.Text.StringBuilder buffer;

        [System.Runtime.CompilerServices.SpecialName]
        public int GetLength()
        {
            return buffer.Length;
        }

        [System.Runtime.CompilerServices.SpecialName]
        public void SetLength(int length)
        {
            this.buffer.Length = length;
        }

        internal TextBuilder(String text)
            : this()
        {
            AppendString(text);
        }

        /// <summary>
        /// The default capacity is 2048 characters; capacity only reserves space and does not limit
        /// length.
        /// </summary>
        internal TextBuilder()
            : this(2048)
        {

        }

        internal TextBuilder(int capacity)
        {
            this.buffer = new System.Text.StringBuilder(capacity);
        }

        internal void Resize(int length)
        {
            SetLength(length);
        }

        /// <summary>
        /// Appends the number's decimal text, not a character: 65 adds "65".
        /// </summary>
        public TextBuilder Append(byte value)
        {
            this.buffer.Append(value);
            return this;
        }

        public TextBuilder AppendObject(Object value)
        {
            // A null value throws, since ToString is called on it.
            return AppendString(value.ToString());
        }

        public TextBuilder AppendBuilder(TextBuilder other)
        {
            return AppendString(other.ToText());
        }

        public TextBuilder AppendBytes(byte[] data)
        {
            return AppendByteRange(data, 0, data.Length);
        }

        public TextBuilder AppendByteRange(byte[] data, int offset, int count)
        {
            this.buffer.Append(EncodingHelper2.Latin1().GetChars(data, offset, count));
            return this;
        }

        public TextBuilder AppendString(String text)
        {
            this.buffer.Append(text);
            return this;
        }

        public TextBuilder AppendChar(char value)
        {
            this.buffer.Append(value);
            return this;
        }

        public TextBuilder AppendCharRange(char[] chars, int offset, int count)
        {
            this.buffer.Append(chars, offset, count);
            return this;
        }

        /// <summary>
        /// end is exclusive: Remove(2, 5) deletes the three characters at indexes 2, 3 and 4.
        /// </summary>
        public TextBuilder Remove(int start, int end)
        {
            this.buffer.Remove(start, end - start);
            return this;
        }

        public char CharAt(int index)
        {
            return this.buffer[index];
        }

        public byte[] ToByteArray()
        {
            return EncodingHelper2.TextToBytes(ToText());
        }

        public String ToText()
        {
            return buffer.ToString();
        }

        /// <summary>
        /// Takes a length, not an end index, unlike Remove.
        /// </summary>
        public String Substring(int start, int length)
        {
            return this.buffer.ToString(start, length);
        }

        public TextBuilder Insert(int index, String text)
        {
            // Null inserts the literal text "null" instead of nothing.
            if (text == null)
            {
                this.buffer.Insert(index, "null");
                return this;
            }

            this.buffer.Insert(index, text);
            return this;

        }

        public TextBuilder InsertChars(int index, params char[] chars)
        {
            this.buffer.Insert(index, chars);
            return this;
        }

    }

}
