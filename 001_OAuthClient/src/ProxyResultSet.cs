/*
 * Wraps another result set so that each row it moves to is handed to a callback, and so that the
 * caller learns when reading ends. The completion callback gets true on Close, and false when the
 * row callback throws. All reads and metadata calls pass straight to the inner set, and Previous
 * and Absolute always return false.
 */
using System;
using EvdeFen.Sql;

using System.Windows.Forms;

namespace OAuthClient
{
	internal sealed class ProxyResultSet : EvdeFen.Sql.IResultSet
	{
		public ProxyResultSet(EvdeFen.Sql.IResultSet inner, System.Action<EvdeFen.Sql.IResultSet> rowCallback, System.Action<bool> completion)
		{
			this.inner = inner;
			this.rowCallback = rowCallback;
			// One delegate serves both outcomes, told apart only by the bool it receives.
			this.errorCallback = (this.closeCallback = completion);
		}

		private ProxyResultSet()
		{
		}

		public bool Previous()
		{
			return false;
		}

		/// <summary>
		/// An exception from inner.Next itself is not caught here. Only a failure in the row
		/// callback reports false and is rethrown as a CacheException. Any error from the
		/// completion callback is swallowed, so the original message is the one that surfaces.
		/// </summary>
		public bool Next()
		{
			bool flag = this.inner.Next();
			try
			{
				bool flag2 = flag && this.rowCallback != null;
				if (flag2)
				{
					this.rowCallback(this.inner);
				}
			}
			catch (System.Exception ex)
			{
				try
				{
					bool flag2 = this.errorCallback != null;
					if (flag2)
					{
						this.errorCallback(false);
					}
				}
				catch (System.Exception)
				{
				}
				throw new CacheException("ProxyResultSet", ExceptionMessage.GetMessage(ex));
			}
			return flag;
		}

		public bool Absolute(int index)
		{
			return false;
		}

		public void Close()
		{
			try
			{
				bool flag = this.closeCallback != null;
				if (flag)
				{
					this.closeCallback(true);
				}
				this.inner.Close();
			}
			catch (System.Exception ex)
			{
				throw new CacheException("ProxyResultSet", ExceptionMessage.GetMessage(ex));
			}
		}

		public EvdeFen.Sql.ColumnInfo[] GetMetadata()
		{
			return this.inner.GetMetadata();
		}

		public object GetValue(int columnIndex)
		{
			return this.inner.GetValue(columnIndex);
		}

		public object GetValue(int columnIndex, int targetType)
		{
			return this.inner.GetValue(columnIndex, targetType);
		}

		public int GetColumnCount()
		{
			return this.inner.GetColumnCount();
		}

		public int GetRowsAffected()
		{
			return this.inner.GetRowsAffected();
		}

		public void AddNextPageWatcher(EvdeFen.Sql.INextPageWatcher watcher)
		{
			this.inner.AddNextPageWatcher(watcher);
		}

		private EvdeFen.Sql.IResultSet inner;

		private System.Action<EvdeFen.Sql.IResultSet> rowCallback;

		private System.Action<bool> closeCallback;

		private System.Action<bool> errorCallback;
	}
}
