/*
 * Holds block-cipher transform state and routes each TransformBlock call to a mode-specific
 * handler that subclasses supply. Each call first checks buffer bounds. It then either goes to
 * ProcessFinalBlocks when usesFinalProcessing is set, or is cut to whole blocks for ECB, CBC and
 * CTS and dispatched by cipherMode. CTS holds back up to two blocks in ctsBuffer between calls and
 * pushes only the earlier blocks through the CBC handler, so its return value can be smaller than
 * the input count.
 */
using System;
using System.Security.Cryptography;
namespace OAuthClient
{
	internal abstract class CipherTransformBase : System.Security.Cryptography.ICryptoTransform, System.IDisposable
	{
		public abstract byte[] TransformFinalBlock(byte[] inputBuffer, int inputOffset, int inputCount);

		protected abstract void ProcessEcbBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset);

		protected abstract void ProcessCbcBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset);

		protected abstract void ProcessOfbFullBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset);

		protected abstract void ProcessOfbPartialBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset);

		protected abstract void ProcessCfbFullBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset);

		protected abstract void ProcessCfbPartialBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset);

		protected abstract void ProcessFinalBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset);

		protected abstract byte[] ProcessFinalBlock(byte[] inputBuffer, int inputOffset, int inputCount);

		/// <summary>
		/// Returned by CanReuseTransform; this class only initialises it to false, as it does
		/// supportsMultipleBlocks for CanTransformMultipleBlocks.
		/// </summary>
		protected bool isReusable = false;

		protected bool supportsMultipleBlocks = false;

		protected int inputBlockSize = 0;

		protected int outputBlockSize = 0;

		/// <summary>
		/// Sized to one input block by the constructor.
		/// </summary>
		protected byte[] blockBuffer = null;

		protected byte[] iv = null;

		protected System.Security.Cryptography.CipherMode cipherMode = System.Security.Cryptography.CipherMode.ECB;

		protected System.Security.Cryptography.PaddingMode paddingMode = System.Security.Cryptography.PaddingMode.None;

		/// <summary>
		/// When true, TransformBlock hands every call to ProcessFinalBlocks and reports the whole
		/// input count as consumed.
		/// </summary>
		protected bool usesFinalProcessing = false;

		/// <summary>
		/// Twice the input block size, so it can hold the up to two trailing blocks that CTS keeps
		/// back. ctsBufferedLength counts how many bytes it currently holds.
		/// </summary>
		protected byte[] ctsBuffer = null;

		protected int ctsBufferedLength = 0;
		/// <summary>
		/// Selects the full-block or partial-block handler for OFB and CFB in ProcessBlocks.
		/// </summary>
		protected bool useFullBlocks = true;

		private bool disposed = false;

		protected CipherTransformBase(byte[] initializationVector, int inputSize, int outputSize, System.Security.Cryptography.CipherMode mode, System.Security.Cryptography.PaddingMode padding)
		{
			this.inputBlockSize = inputSize;
			this.outputBlockSize = outputSize;
			this.cipherMode = mode;
			this.paddingMode = padding;
			// The IV is cloned so the caller's array can change without affecting this transform.
			// A null IV stays null.
			this.iv = ((initializationVector != null) ? ((byte[])initializationVector.Clone()) : null);
			this.blockBuffer = new byte[this.inputBlockSize];
			this.ctsBuffer = new byte[this.inputBlockSize * 2];
			this.ctsBufferedLength = 0;
			this.useFullBlocks = true;
		}

		public virtual bool GetCanReuse()
		{
			bool  result = this.isReusable;
			return result;
		}

		public virtual bool GetCanTransformMultiple()
		{
			bool  result = this.supportsMultipleBlocks;
			return result;
		}

		public virtual int GetInputBlockSize()
		{
			int  result = this.inputBlockSize;
			return result;
		}

		public virtual int GetOutputBlockSize()
		{
			int  result = this.outputBlockSize;
			return result;
		}

		public virtual bool CanReuseTransform
		{
			get
			{
				bool  result = this.GetCanReuse();
				return result;
			}
		}

		public virtual bool CanTransformMultipleBlocks
		{
			get
			{
				bool  result = this.GetCanTransformMultiple();
				return result;
			}
		}
		public virtual int InputBlockSize
		{
			get
			{
				int  result = this.GetInputBlockSize();
				return result;
			}
		}

		public virtual int OutputBlockSize
		{
			get
			{
				int  result = this.GetOutputBlockSize();
				return result;
			}
		}

		/// <summary>
		/// Only sets the disposed flag, once. The finalizer and Dispose both call it, and nothing
		/// else is released here.
		/// </summary>
		protected virtual void Dispose2(bool disposing)
		{
			bool  notDisposed = !this.disposed;
			if (notDisposed)
			{
				this.disposed = true;
			}
		}

		~CipherTransformBase()
		{
			this.Dispose2(false);
		}

		public void Dispose()
		{
			this.Dispose2(true);
		}

		public int TransformBlock(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset)
		{
			int result;
			// The output check reuses inputCount, so the output buffer must have room for as many
			// bytes as are read.
			bool  valid = inputOffset + inputCount <= inputBuffer.Length;
			if (!valid)
			{
				throw new Exception("Input offset and length combination goes beyond bounds of array.");
			}
			valid = outputOffset + inputCount <= outputBuffer.Length;
			if (!valid)
			{
				throw new Exception("Output offset and length combination goes beyond bounds of array.");
			}
			valid = !this.usesFinalProcessing;
			if (!valid)
			{
				this.ProcessFinalBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
				result = inputCount;
			}
			else
			{
				valid = (this.cipherMode == System.Security.Cryptography.CipherMode.CFB || this.cipherMode == System.Security.Cryptography.CipherMode.OFB);
				if (!valid)
				{
					// ECB, CBC and CTS consume whole blocks only. With 16-byte blocks, 40 input
					// bytes become 32, the return value is 32, and the last 8 bytes are left to
					// the caller.
					inputCount = inputCount / this.inputBlockSize * this.inputBlockSize;
				}
				result = this.ProcessBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
			}
			return result;
		}

		/// <summary>
		/// Dispatches by cipherMode and reports inputCount as consumed, except for CTS, whose own
		/// count is returned. OFB and CFB pick their full or partial handler from useFullBlocks.
		/// </summary>
		public int ProcessBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset)
		{
			bool  other = !(this.cipherMode == System.Security.Cryptography.CipherMode.ECB);
			if (other)
			{
				other = !(this.cipherMode == System.Security.Cryptography.CipherMode.CBC);
				if (other)
				{
					other = !(this.cipherMode == System.Security.Cryptography.CipherMode.OFB);
					if (other)
					{
						other = !(this.cipherMode == System.Security.Cryptography.CipherMode.CFB);
						if (other)
						{
							other = !(this.cipherMode == System.Security.Cryptography.CipherMode.CTS);
							if (!other)
							{
								return this.ProcessCtsBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
							}
						}
						else
						{
							other = this.useFullBlocks;
							if (other)
							{
								this.ProcessCfbFullBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
							}
							else
							{
								this.ProcessCfbPartialBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
							}
						}
					}
					else
					{
						other = this.useFullBlocks;
						if (other)
						{
							this.ProcessOfbFullBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
						}
						else
						{
							this.ProcessOfbPartialBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
						}
					}
				}
				else
				{
					this.ProcessCbcBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
				}
			}
			else
			{
				this.ProcessEcbBlocks(inputBuffer, inputOffset, inputCount, outputBuffer, outputOffset);
			}
			return inputCount;
		}

		/// <summary>
		/// Keeps up to two blocks back and passes only the bytes before them to the CBC handler,
		/// which writes them at outputOffset.
		/// </summary>
		protected int ProcessCtsBlocks(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset)
		{
			int processed = 0;
			// Counts the whole blocks that can be released while more than two blocks would
			// remain. With 16-byte blocks, nothing buffered and 48 input bytes, processed becomes
			// 16 and 32 bytes stay buffered.
			while (this.ctsBufferedLength + inputCount - processed > 2 * this.inputBlockSize)
			{
				processed += this.inputBlockSize;
			}
			byte[]  combined;
			int  result;
			bool  hasBlocks = (processed > 0);
			if (!hasBlocks)
			{
				// No block can be released, so the buffered bytes plus the new bytes total at most
				// two blocks and always fit in ctsBuffer.
				System.Array.Copy(inputBuffer, inputOffset, this.ctsBuffer, this.ctsBufferedLength, inputCount);
				this.ctsBufferedLength += inputCount;
			}
			else
			{
				// Joins the held bytes with the new input so the released blocks come from the
				// front of the combined data. The remainder, again at most two blocks, becomes the
				// new ctsBuffer contents.
				combined = new byte[this.ctsBufferedLength + inputCount];
				System.Array.Copy(this.ctsBuffer, 0, combined, 0, this.ctsBufferedLength);
				System.Array.Copy(inputBuffer, inputOffset, combined, this.ctsBufferedLength, inputCount);
				this.ProcessCbcBlocks(combined, 0, processed, outputBuffer, outputOffset);
				this.ctsBufferedLength = combined.Length - processed;
				System.Array.Copy(combined, processed, this.ctsBuffer, 0, this.ctsBufferedLength);
			}
			result = processed;
			return result;
		}
		

	}
}
