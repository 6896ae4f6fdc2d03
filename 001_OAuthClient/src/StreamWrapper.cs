using System.IO;

namespace OAuthClient
{
	/// <summary>
	/// Read-only wrapper over a Stream that tracks its own read position for skip, move and
	/// remaining-length calls.
	/// </summary>
	class StreamWrapper : StreamBase
	{

		#region Protected Member Variables

		protected internal Stream baseStream;
		protected internal long position;

		#endregion

		#region Public Methods

		public bool SupportsSeek()
		{
			bool b = baseStream.CanSeek;
			return b;
		}

		public bool CanRead()
		{
			bool b = true;
			return b;
		}

		public bool CanWrite()
		{
			bool b = false;
			return b;
		}

		public bool SupportsRewind()
		{
			bool b = true;
			return b;
		}

		public bool IsOpen()
		{
			bool b = true;
			return b;
		}

		public void Seek(long off, SeekMode seek)
		{
			if (SupportsSeek())
			{
				SeekMode seekChoice = seek;
				switch (seekChoice)
				{
					case SeekMode.CURRENT:
						{
							baseStream.Seek(off, SeekOrigin.Current);
							break;
						}

					case SeekMode.FIRST:
						{
							baseStream.Seek(off, SeekOrigin.Begin);
							break;
						}

					case SeekMode.LAST:
						{
							baseStream.Seek(off, SeekOrigin.End);
							break;
						}
				}
			}

			else
			{
				throw new IOException("Seek/reset is not supported.");
			}
		}

		public int ReadFull(byte[] buf)
		{
			int num = baseStream.Read(buf, 0, buf.Length);
			// The count is added as returned; the -1 guard never fires for .NET streams, which
			// return 0 at end.
			position += ((num == -1) ? 0 : num);
			return num;
		}

		public int Read(byte[] buf, int start, int count)
		{
			int num = baseStream.Read(buf, start, count);
			position += ((num == -1) ? 0 : num);
			return num;
		}

		public void WriteBuffer(byte[] buf)
		{
		}

		public void Write(byte[] buf, int start, int count)
		{
		}

		/// <summary>
		/// Skips set the absolute Position from the tracked counter, so the base stream must be
		/// seekable; Seek does not update the counter.
		/// </summary>
		public void SkipForward(long num)
		{
			position += num;
			baseStream.Position = position;
		}

		public void SkipBackward(long num)
		{
			position -= num;
			baseStream.Position = position;
		}

		public void MoveTo(int num)
		{
			// Equal positions take the backward branch with a zero skip, which only reassigns
			// Position.
			if (num <= position)
			{
				SkipBackward(position - num);
			}
			else
			{
				SkipForward(num - position);
			}
		}

		public void Rewind()
		{
			MoveTo(0);
		}

		public void Close()
		{
			baseStream.Close();
		}

		public long RemainingLength()
		{
			long num = baseStream.Length - position;
			return num;
		}

		#endregion
	}
}
