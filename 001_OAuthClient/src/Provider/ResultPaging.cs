// The types QueryResultSet pages and reads through: the cache of its pages (SU) and the page it keeps
// (Sp), the source of further pages (ResultCursor), the key a named value is read by (AttrMapping, made by
// TextUtil.Fi), the stream of a binary value (TbT); and the short names it calls on the value formatter,
// the date value, the row's values and the text helpers.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>A page a result set keeps: ReleaseRows lets its rows go, GetCount tells how many it had.</summary>
	internal abstract class Sp
	{
		public abstract void ReleaseRows();
		public abstract int GetCount();
	}

	/// <summary>The pages of a result set: o(page) adds one, s(i) the one at i, T() how many, e(size) keeps
	/// only that many pages' rows (0: all), P() that size, M() the index of the first page whose rows are still
	/// held (0 when the first page can be shown again; -1 when none is).</summary>
	internal class SU
	{
		private readonly List<Sp> pages = new List<Sp>();
		private readonly HashSet<int> released = new HashSet<int>();
		private int size;

		public void o(Sp page)
		{
			pages.Add(page);
			// Beyond the size, the rows of the oldest page still held are let go.
			if (size > 0)
				for (int i = 0; i < pages.Count && pages.Count - released.Count > size; i++)
					if (released.Add(i)) pages[i].ReleaseRows();
		}

		public Sp s(int index) { return released.Contains(index) ? null : pages[index]; }
		public int T() { return pages.Count; }
		public void e(int value) { size = value; }
		public int P() { return size; }
		public int M()
		{
			for (int i = 0; i < pages.Count; i++) if (!released.Contains(i)) return i;
			return -1;
		}
	}

	/// <summary>The source of a result set's pages: xE() the next page's rows, xY() whether there is another
	/// page, xc() closes it. The rows an operation pushed, handed out a page at a time.</summary>
	internal class ResultCursor
	{
		private readonly List<ResultRow> rows;
		private readonly int pageSize;
		private int next;

		public ResultCursor(List<ResultRow> rows, int pageSize) { this.rows = rows ?? new List<ResultRow>(); this.pageSize = pageSize > 0 ? pageSize : int.MaxValue; }

		public ParameterList<ResultRow> xE()
		{
			ParameterList<ResultRow> page = new ParameterList<ResultRow>();
			while (next < rows.Count && page.Count() < pageSize) page.Add(rows[next++]);
			return page;
		}

		public bool xY() { return next < rows.Count; }
		public void xc() { next = rows.Count; }
	}

	/// <summary>The key a row's named value is read by: the name, and the index of a repeated value.</summary>
	internal class AttrMapping
	{
		public AttrMapping(string name, int index) { Name = name; Index = index; }
		public string Name { get; private set; }
		public int Index { get; private set; }
	}

	/// <summary>Keys of rows' values.</summary>
	internal static class TextUtil
	{
		/// <summary>The key of a value name: "name" or "name#i" (the i-th value, from 1); null for no name.</summary>
		public static AttrMapping Fi(string name)
		{
			if (string.IsNullOrEmpty(name)) return null;
			int hash = name.LastIndexOf('#');
			int index;
			if (hash > 0 && int.TryParse(name.Substring(hash + 1), NumberStyles.Integer, CultureInfo.InvariantCulture, out index) && index > 0)
				return new AttrMapping(name.Substring(0, hash), index - 1);
			return new AttrMapping(name, 0);
		}
	}

	/// <summary>The stream of a binary value: hw reads into a buffer, nV closes it.</summary>
	internal class TbT
	{
		private readonly Stream stream;

		public TbT(Stream stream) { this.stream = stream; }

		public int hw(byte[] buffer, int offset, int count) { return stream.Read(buffer, offset, count); }
		public void nV() { stream.Dispose(); }
	}


	partial class DataRowBuffer
	{
		/// <summary>The value a key names (its repeated value at the key's index); with fallback, the first value
		/// when the name has no value at that index.</summary>
		public string Kx(AttrMapping key, bool fallback)
		{
			if (key == null) return null;
			List<string> list;
			if (!values.TryGetValue(key.Name, out list) || list.Count == 0) return null;
			if (key.Index < list.Count) return list[key.Index];
			return fallback ? list[0] : null;
		}
	}

	partial class ValueFormatter
	{
		/// <summary>Text as a value of a date type without a time zone's shift (useIndependentTime): the date and
		/// time as written. With utc, a time given with a zone is taken in UTC.</summary>
		public object T(string text, int dataType, int scale, bool utc)
		{
			if (text == null || text.Trim().Length == 0) return null;
			DateTimeOffset withZone;
			string s = text.Trim();
			if (DateTimeOffset.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out withZone) && (s.EndsWith("Z") || s.LastIndexOfAny(new[] { '+', '-' }) > 10))
				return utc ? withZone.UtcDateTime : withZone.DateTime;
			return Parse(text, dataType, scale);
		}

		/// <summary>A date value written in a pattern.</summary>
		public string Format(object value, string pattern)
		{
			if (value == null) return null;
			KeyGenerator key = value as KeyGenerator;
			if (key != null) return key.Format(pattern);
			if (value is DateTime) return ((DateTime)value).ToString(pattern, CultureInfo.InvariantCulture);
			if (value is DateTimeOffset) return ((DateTimeOffset)value).ToString(pattern, CultureInfo.InvariantCulture);
			return Format(value);
		}
	}

	partial class KeyGenerator
	{
		/// <summary>The milliseconds of the time.</summary>
		public int hP() { return int.Parse(Format("fff"), CultureInfo.InvariantCulture); }
	}

	static partial class StringHelper
	{
		/// <summary>A qualified name with its parts' quotes removed ([t].[c] gives t.c); with lower, in lower case.</summary>
		public static string sO(string name, bool lower)
		{
			if (name == null) return null;
			string plain = string.Join(".", name.Split('.').Select(p => ColumnInfoFactory.L(p)));
			return lower ? plain.ToLowerInvariant() : plain;
		}

		/// <summary>A name without its quotes ([c], "c" or `c`).</summary>
		public static string dg(string name) { return name == null ? null : ColumnInfoFactory.L(name); }

		/// <summary>The parts of a list split at any of the separator characters, trimmed; with dropEmpty, empty
		/// parts left out.</summary>
		public static string[] u(string s, bool dropEmpty, string separators)
		{
			return (s ?? "").Split(separators.ToCharArray()).Select(p => p.Trim()).Where(p => !dropEmpty || p.Length > 0).ToArray();
		}
	}
}
