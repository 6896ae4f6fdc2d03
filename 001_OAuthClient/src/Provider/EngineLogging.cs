// The logging of the generic engine (BaseDataConnection.SetupLogging, LogMessage, SetLogSink): the log
// file writer's verbosity, size limit and sink, the connection's file logger, the log sink that hands
// lines to the connection's Log event, and the trace writer; written from those callers.
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Text;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>What the cache classes log through: the connection's LogMessage.</summary>
	interface CacheLogger
	{
		void LogMessage(string message, int level);
	}

	/// <summary>Receives each line a connection logs, e.g. the connection's Log event
	/// (ProviderConnectionBase.RaiseLog).</summary>
	class LogSink
	{
		private readonly Action<int, string> receiver;

		public LogSink(Action<int, string> receiver) { this.receiver = receiver; }

		public LogSink(ProviderConnectionBase connection) : this(connection.RaiseLog) { }

		public void Receive(int level, string line) { receiver(level, line); }
	}

	/// <summary>The writer's settings from a connection (R): the highest level written, the size at which the file is
	/// set aside, and a sink that gets every line written. A path "SINKEVENT://id" names no file: its lines go to the
	/// sink only.</summary>
	partial class LogWriter
	{
		private const string SinkScheme = "SINKEVENT://";
		private int verbosity = int.MaxValue;
		private long maxSize = -1;
		private LogSink sink;

		/// <summary>The writer of a log file, set to a verbosity and a maximum size ("10MB", "500KB", "1GB" or bytes;
		/// none or unreadable: no limit).</summary>
		public static LogWriter R(string logFile, int verbosity, string maxLogFileSize)
		{
			LogWriter writer = Get(logFile);
			lock (writer)
			{
				writer.verbosity = verbosity;
				writer.maxSize = ParseSize(maxLogFileSize);
			}
			return writer;
		}

		/// <summary>Sets the sink that gets every line written.</summary>
		public void B(LogSink value) { sink = value; }

		/// <summary>The path of the log.</summary>
		public string I() { return path; }

		private static long ParseSize(string text)
		{
			if (string.IsNullOrEmpty(text)) return -1;
			string s = text.Trim().ToUpperInvariant();
			long factor = 1;
			if (s.EndsWith("KB")) factor = 1024;
			else if (s.EndsWith("MB")) factor = 1024 * 1024;
			else if (s.EndsWith("GB")) factor = 1024L * 1024 * 1024;
			if (factor > 1) s = s.Substring(0, s.Length - 2).Trim();
			long size;
			return long.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out size) && size > 0 ? size * factor : -1;
		}

		/// <summary>Writes a line: to the sink, and to the file unless the path is a sink's; a file that would grow
		/// past the maximum size is first renamed with the time appended (name-yyyyMMddHHmmssfff.ext).</summary>
		private void Emit(int level, string line)
		{
			if (level > verbosity) return;
			LogSink receiver = sink;
			if (receiver != null) receiver.Receive(level, line);
			if (path.StartsWith(SinkScheme, StringComparison.OrdinalIgnoreCase)) return;
			lock (this)
			{
				string text = line + Environment.NewLine;
				if (maxSize > 0 && File.Exists(path) && new FileInfo(path).Length + Encoding.UTF8.GetByteCount(text) > maxSize)
				{
					string aside = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(path)), Path.GetFileNameWithoutExtension(path) + "-"
						+ DateTime.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture) + Path.GetExtension(path));
					File.Move(path, aside);
				}
				File.AppendAllText(path, text);
			}
		}
	}

	/// <summary>The connection's logger: writes the messages up to its verbosity to its log (LogWriter), until r()
	/// closes it.</summary>
	class FileLogger : ILogger
	{
		private LogWriter writer;
		private readonly int verbosity;

		public FileLogger(string logPath, int verbosity)
		{
			writer = LogWriter.Get(logPath);
			this.verbosity = verbosity;
		}

		public void Log(int logLevel, string code, string message)
		{
			LogWriter w = writer;
			if (w == null || logLevel > verbosity) return;
			w.Write(logLevel, string.IsNullOrEmpty(code) ? message : "[" + code + "] " + message);
		}

		public void Log(int logLevel, string code, byte[] message) { Log(logLevel, code, message == null ? "" : Encoding.UTF8.GetString(message)); }

		public void Log(int logLevel, string code, string format, string[] args) { Log(logLevel, code, args == null ? format : string.Format(CultureInfo.InvariantCulture, format, args)); }

		/// <summary>Closes the logger: nothing more is written through it.</summary>
		public void r() { writer = null; }
	}

	/// <summary>Writes messages to the .NET trace listeners.</summary>
	class TraceWriter
	{
		public void k(string message) { Trace.WriteLine(message, "QuickBooksOnline"); }
	}
}
