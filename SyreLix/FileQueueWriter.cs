using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;

namespace SyreLix
{
	/// <summary>
	/// Writes lines to a file from a queue on its own thread, so callers never wait on the disk.
	/// The header heads a new or overwritten file. OnError is raised on the writer's thread.
	/// </summary>
	public class FileQueueWriter
	{
		private readonly Queue<string> mLines = new Queue<string>();
		private readonly string mFileName;
		private readonly string mHeader;
		private bool mAppend;
		private bool mRunning;
		private Thread mThread;

		public event ErrorMessageEventHandler OnError;

		internal FileQueueWriter(string fileName, string header, bool append)
		{
			mFileName = fileName;
			mHeader = header;
			mAppend = append;
		}

		/// <summary>
		/// Queues a line, starting the writer thread if it is not running.
		/// </summary>
		public void WriteLine(string line)
		{
			lock (mLines)
			{
				mLines.Enqueue(line);
				if (!mRunning)
				{
					mRunning = true;
					mThread = new Thread(Run) { IsBackground = true, Name = "FileQueueWriter" };
					mThread.Start();
				}
				Monitor.Pulse(mLines);
			}
		}

		/// <summary>
		/// Writes what is queued, then closes the file; later lines are appended.
		/// </summary>
		public void Stop()
		{
			Thread thread;
			lock (mLines)
			{
				mRunning = false;
				thread = mThread;
				Monitor.Pulse(mLines);
			}
			thread?.Join();
		}

		private void Run()
		{
			try
			{
				bool writeHeader = !(mAppend && File.Exists(mFileName));
				using (StreamWriter writer = new StreamWriter(mFileName, mAppend))
				{
					mAppend = true;
					if (writeHeader)
					{
						writer.WriteLine(mHeader);
					}
					while (true)
					{
						string line;
						lock (mLines)
						{
							while (mLines.Count == 0 && mRunning)
							{
								writer.Flush();
								Monitor.Wait(mLines);
							}
							if (mLines.Count == 0)
							{
								break;
							}
							line = mLines.Dequeue();
						}
						writer.WriteLine(line);
					}
				}
			}
			catch (Exception ex)
			{
				lock (mLines)
				{
					mRunning = false;
					mLines.Clear();
				}
				OnError?.Invoke(new ErrorMessageEventArgs(this, ex.Message, 0, Priority.User));
			}
		}
	}

	/// <summary>
	/// Hands out one writer per file, stopping the file's previous writer, so two writers never write the same file.
	/// </summary>
	public class FileQueueManager
	{
		private static readonly FileQueueManager mInstance = new FileQueueManager();
		private readonly Dictionary<string, FileQueueWriter> mWriters = new Dictionary<string, FileQueueWriter>();

		public static FileQueueManager Instance()
		{
			return mInstance;
		}

		public FileQueueWriter GetFileQueueWriter(string fileName, string header, bool append)
		{
			lock (mWriters)
			{
				string key = Path.GetFullPath(fileName);
				// A new request replaces the file's writer, so its header and append setting apply.
				if (mWriters.TryGetValue(key, out FileQueueWriter old))
				{
					old.Stop();
				}
				FileQueueWriter writer = new FileQueueWriter(fileName, header, append);
				mWriters[key] = writer;
				return writer;
			}
		}
	}
}
