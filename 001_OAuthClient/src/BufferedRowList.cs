/*
 * Buffers a page of rows and replays them, either in insertion order or, when grouping conditions
 * are supplied, only the rows whose key matches a probe row. TryAdd fills the buffer until the
 * page size is reached. Rewind positions the replay for a given probe row, and NextItem returns
 * rows until it yields null. In grouped mode, rows go into GroupedRowIndex buckets keyed by the
 * hash of a key built from each stored row, and Rewind looks up the bucket for the key built from
 * the probe row. In plain mode, the inherited list and a position index are used.
 */
using EvdeFen.Sql;
using System;
using System.Collections;
using System.Collections.Generic;

namespace OAuthClient
{
  internal class BufferedRowList : ParameterList<RowContext>
  {
    /// <summary>
    /// Next index to return from the plain list; Rewind resets it to 0 and NextItem advances it.
    /// </summary>
    private int position = 0;

    /// <summary>
    /// Rows per page; it stays at 1 unless SetPageSize receives a positive value.
    /// </summary>
    private int pageSize = 1;

    /// <summary>
    /// Set only when non-empty grouping conditions were passed in. Its presence switches every
    /// method to grouped mode, which bypasses the inherited list entirely.
    /// </summary>
    private TrT groupIndex = null;

    public BufferedRowList(ComparerSortedStore<ComparisonCondition, FlaggedRowList> groups, ColumnInfo[] storedColumns, ColumnInfo[] probeColumns)
    {
      // A null or key-less group store leaves the buffer in plain list mode.
      bool flag = groups != null && groups.KeyCount() > 0;
      if (flag)
      {
        this.groupIndex = new BufferedRowList.GroupedRowIndex(groups, storedColumns, probeColumns);
      }
    }

    /// <summary>
    /// In grouped mode the row selects which bucket NextItem will read. In plain mode the row is
    /// ignored and replay restarts at the first buffered row.
    /// </summary>
    public void Rewind(RowContext row)
    {
      bool flag = this.groupIndex != null;
      if (flag)
      {
        this.groupIndex.StartGroup(row);
      }
      this.position = 0;
    }

    public RowContext NextItem()
    {
      bool flag = this.groupIndex != null;
      RowContext result;
      if (flag)
      {
        result = this.groupIndex.NextRow();
      }
      else
      {
        // With 2 buffered rows, positions 0 and 1 return rows. At position 2, 2+1 > 2, so null
        // ends the pass without moving the position further.
        bool flag2 = this.position + 1 > this.Count();
        if (flag2)
        {
          result = null;
        }
        else
        {
          int index;
          this.position = (index = this.position) + 1;
          result = this.Get(index);
        }
      }
      return result;
    }

    /// <summary>
    /// Returns true while there is room for another row. With a page size of 3, the third add makes
    /// the count 3, and 3 &lt; 3 is false, which signals that the page is full. A null row is not
    /// stored and also gives false.
    /// </summary>
    public bool TryAdd(RowContext row)
    {
      bool flag = row == null;
      if (!flag)
      {
        bool flag2 = this.groupIndex != null;
        if (flag2)
        {
          this.groupIndex.AddRow(row);
          return this.groupIndex.GetRowCount() < this.pageSize;
        }
        this.Add(row);
        return this.Count() < this.pageSize;
      }
      return false;
    }

    public void SetPageSize(int size)
    {
      // Zero or negative sizes are ignored, so the previous page size stays in effect.
      bool flag = size > 0;
      if (flag)
      {
        this.pageSize = size;
      }
    }

    public int CountItems()
    {
      // Grouped mode counts rows across all buckets, not the number of buckets.
      int result = (this.groupIndex != null) ? this.groupIndex.GetRowCount() : this.Count();
      return result;
    }

    public override void Clear()
    {
      bool flag = this.groupIndex != null;
      if (flag)
      {
        // In grouped mode rows never enter the base list, so the buckets and the base list are
        // each cleared separately.
        this.groupIndex.ResetGroups();
      }
      base.Clear();
    }

    /// <summary>
    /// Serves both as a key, built by adding values with AddEntry, and as a bucket that holds the
    /// rows added with AddItem plus a read cursor over them.
    /// </summary>
    private sealed class RowCursor : Zb, TTC, RowContext, IList<IExpressionValue>, ICollection<IExpressionValue>, IEnumerable<IExpressionValue>, IEnumerable
    {
      private int index;

      private ParameterList<RowContext> rows = new ParameterList<RowContext>();

      public RowCursor(int capacity) : base(capacity)
      {
      }

      public void ResetCursor()
      {
        // Set to -1 so that the first ReadNext, which increments before reading, returns row 0.
        this.index = -1;
      }

      public RowContext ReadNext()
      {
        // Once past the last row, every further call keeps returning null.
        this.index++;
        bool flag = this.index < this.rows.Count();
        RowContext result;
        if (flag)
        {
          result = this.rows.Get(this.index);
        }
        else
        {
          result = null;
        }
        return result;
      }

      public void AddItem(RowContext row)
      {
        this.rows.Add(row);
      }

      public void AddEntry(IExpressionValue value)
      {
        this.Kg(value);
      }

      public override int GetHashCode()
      {
        int hashCode = base.GetHashCode();
        return hashCode;
      }
    }

    /// <summary>
    /// Maps the hash code of each stored row's key to the cursor holding that key and its rows.
    /// rowCount totals the rows across all buckets.
    /// </summary>
    private sealed class GroupedRowIndex : CacheDictionary<int, TTC>, TrT
    {
      /// <summary>
      /// Group conditions copied in the store's sorted key order, so both key builders visit them
      /// in one fixed order and key positions line up with the type arrays.
      /// </summary>
      private ParameterList<ComparisonCondition> keyList;

      private ComparerSortedStore<ComparisonCondition, FlaggedRowList> groups;

      private TTC currentGroup;

      /// <summary>
      /// These four arrays hold, for each key position, the GetIndex and GetMarker results of the
      /// template key values. They stay null until InitializeTypes fills them.
      /// </summary>
      private int[] storedIndexes;

      private int[] storedMarkers;

      private int[] probeIndexes;

      private int[] probeMarkers;

      private int rowCount = 0;

      public GroupedRowIndex(ComparerSortedStore<ComparisonCondition, FlaggedRowList> groups, ColumnInfo[] storedColumns, ColumnInfo[] probeColumns)
      {
        ParameterList<ComparisonCondition> keys = new ParameterList<ComparisonCondition>();
        using (SortedDictionary<ComparisonCondition, FlaggedRowList>.KeyCollection.Enumerator enumerator = groups.Keys.GetEnumerator())
        {
          while (enumerator.MoveNext())
          {
            ComparisonCondition key = enumerator.Current;
            keys.Add(key);
          }
        }
        this.keyList = keys;
        this.groups = groups;
        this.InitializeTypes(storedColumns, probeColumns);
      }

      private void InitializeTypes(ColumnInfo[] storedColumns, ColumnInfo[] probeColumns)
      {
        // Both template keys are built while the type arrays are still null, so they are built
        // without conversion. Afterwards both key builders convert using the probe types recorded here.
        RowContext probeRow = this.CreateTemplateRow(probeColumns);
        RowContext storedRow = this.CreateTemplateRow(storedColumns);
        TTC probeKey = this.BuildProbeKey(probeRow);
        TTC storedKey = this.BuildStoredKey(storedRow);
        Check.I(probeKey.Count == storedKey.Count);
        int num = probeKey.Count;
        this.storedIndexes = new int[num];
        this.storedMarkers = new int[num];
        this.probeIndexes = new int[num];
        this.probeMarkers = new int[num];
        // Position i of each template key comes from the i-th group condition, so the probe and
        // stored values at the same position describe the same key column.
        int num2 = 0;
        while (num2 < num)
        {
          IExpressionValue probeValue = probeKey.Kt(num2);
          this.probeIndexes[num2] = probeValue.GetIndex();
          this.probeMarkers[num2] = probeValue.GetMarker();
          IExpressionValue storedValue = storedKey.Kt(num2);
          this.storedIndexes[num2] = storedValue.GetIndex();
          this.storedMarkers[num2] = storedValue.GetMarker();
          num2++;
        }
      }

      private RowContext CreateTemplateRow(ColumnInfo[] columns)
      {
        // Each column contributes one value, taken from Defaults.P for its data type, in column
        // order. The result is a row the key builders can evaluate against without real data.
        RowContext row = new Zb(0);
        ColumnInfo[] array = columns;
        int i = 0;
        while (i < array.Length)
        {
          ColumnInfo column = array[i];
          IExpressionValue value = Defaults.P(column.GetDataType());
          row.Kg(value);
          i++;
        }
        return row;
      }

      /// <summary>
      /// Only the first child of each group key is evaluated; the break skips the rest. Values are
      /// converted to the probe side's types, as stored keys are, so equal keys hash the same.
      /// </summary>
      private TTC BuildProbeKey(RowContext row)
      {
        BufferedRowList.RowCursor key = new BufferedRowList.RowCursor(0);
        int num = 0;
        using (ItemEnumerator<ComparisonCondition> enumerator = this.keyList.GetItems())
        {
          while (enumerator.MoveNext())
          {
            ComparisonCondition condition = enumerator.get_Current();
            ParameterList<IQueryChild> children = this.groups.Get(condition);
            using (ItemEnumerator<IQueryChild> enumerator2 = children.GetItems())
            {
              while (enumerator2.MoveNext())
              {
                IQueryChild child = enumerator2.get_Current();
                IExpressionValue value = child.Evaluate(row);
                bool flag = this.probeIndexes != null;
                if (flag)
                {
                  value = Defaults.U(value, this.probeIndexes[num], this.probeMarkers[num]);
                  num++;
                }
                key.AddEntry(value);
                break;
              }
            }
          }
        }
        return key;
      }

      /// <summary>
      /// Evaluates each group condition itself against the row, one value per condition, whereas
      /// BuildProbeKey evaluates the condition's first child. Position counting matches
      /// BuildProbeKey, so each position is paired with the same probe index and marker.
      /// </summary>
      private TTC BuildStoredKey(RowContext row)
      {
        BufferedRowList.RowCursor key = new BufferedRowList.RowCursor(0);
        int num = 0;
        using (ItemEnumerator<ComparisonCondition> enumerator = this.keyList.GetItems())
        {
          while (enumerator.MoveNext())
          {
            IQueryChild child = enumerator.get_Current();
            IExpressionValue value = child.Evaluate(row);
            bool flag = this.probeIndexes != null;
            if (flag)
            {
              value = Defaults.U(value, this.probeIndexes[num], this.probeMarkers[num]);
              num++;
            }
            key.AddEntry(value);
          }
        }
        return key;
      }

      public void AddRow(RowContext row)
      {
        // The first row with a given key hash creates the bucket from its freshly built key. Later
        // rows with the same hash join that bucket, and their own key object is discarded.
        TTC group = this.BuildStoredKey(row);
        int hashCode = group.GetHashCode();
        bool flag = !this.ContainsKey(hashCode);
        if (flag)
        {
          this.Put(hashCode, group);
        }
        else
        {
          group = this.Get(hashCode);
        }
        group.AddItem(row);
        this.rowCount++;
      }

      public void StartGroup(RowContext row)
      {
        // currentGroup is cleared first, so an empty index or a key without a bucket makes NextRow
        // return null at once.
        bool flag = this.GetRowCount() == 0;
        this.currentGroup = null;
        if (!flag)
        {
          TTC key = this.BuildProbeKey(row);
          int hashCode = key.GetHashCode();
          bool flag2 = this.ContainsKey(hashCode);
          if (flag2)
          {
            this.currentGroup = this.Get(hashCode);
            // Rewinding the bucket lets the same group be replayed for every probe row that maps
            // to it.
            this.currentGroup.ResetCursor();
          }
          else
          {
            this.currentGroup = null;
          }
        }
      }

      public RowContext NextRow()
      {
        // Before any StartGroup, or after a lookup miss, this yields null.
        bool flag = this.currentGroup == null;
        RowContext result;
        if (flag)
        {
          result = null;
        }
        else
        {
          result = this.currentGroup.ReadNext();
        }
        return result;
      }

      public void ResetGroups()
      {
        // Each bucket is cleared, then the map itself, and the row total returns to 0.
        System.Collections.IEnumerator enumerator = this.Values.GetEnumerator();
        try
        {
          while (enumerator.MoveNext())
          {
            TTC group = (TTC)enumerator.Current;
            group.Clear();
          }
        }
        finally
        {
          IDisposable disposable = enumerator as IDisposable;
          bool flag = disposable != null;
          if (flag)
          {
            disposable.Dispose();
          }
        }
        this.Clear();
        this.rowCount = 0;
      }

      public int GetRowCount()
      {
        int result = this.rowCount;
        return result;
      }
    }
  }
}
