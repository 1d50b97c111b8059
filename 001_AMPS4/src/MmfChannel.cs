using System;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Text;
using System.Threading;

namespace AMPS4
{
	/// <summary>
	/// One direction of the message link between the player and LiveAgent: a memory-mapped slot
	/// that holds one message at a time. The map is backed by a file in the temp folder named
	/// after the channel, so that both programs open the same memory (Mono shares no named map
	/// between processes); it starts empty when no other program holds it.
	/// Layout: Int32 length at 0 (0 = empty), then the message in UTF-8, up to 64 KiB in all.
	/// A sender waits for the slot to be empty; the listener takes the message and empties it.
	/// </summary>
	public sealed class MmfChannel : IDisposable
	{
		private const int Capacity = 65536;
		private const int PollMs = 10;
		private const int LOCK_SH = 1, LOCK_EX = 2, LOCK_NB = 4;
		private readonly string name;
		private MemoryMappedFile map;
		private MemoryMappedViewAccessor view;
		private Thread listener;
		private volatile bool listening;

		[System.Runtime.InteropServices.DllImport("libc")]
		private static extern int flock(int fd, int operation);

		public MmfChannel(string name)
		{
			this.name = name;
		}

		private MemoryMappedViewAccessor View
		{
			get
			{
				if (view == null)
				{
					string path = Path.Combine(Path.GetTempPath(), name + ".mmf");
					var stream = new FileStream(path, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite);
					// A named map that no process holds is new, as on Windows: each holder keeps a shared lock on the
					// file, and the first one empties what a program that ended left in it.
					int fd = (int)stream.SafeFileHandle.DangerousGetHandle();
					if (flock(fd, LOCK_EX | LOCK_NB) == 0)
						stream.SetLength(0);
					flock(fd, LOCK_SH);
					// Mono maps no more than the file holds: a new file is given the slot's size first.
					if (stream.Length < Capacity)
						stream.SetLength(Capacity);
					map = MemoryMappedFile.CreateFromFile(stream, null, Capacity, MemoryMappedFileAccess.ReadWrite, HandleInheritability.None, false);
					view = map.CreateViewAccessor(0, Capacity);
				}
				return view;
			}
		}

		/// <summary>Puts a message in the slot; false when the slot stays full for the whole timeout.</summary>
		public bool SendMessage(string message, int timeoutMs)
		{
			byte[] bytes = Encoding.UTF8.GetBytes(message ?? "");
			if (bytes.Length == 0 || bytes.Length > Capacity - 4)
				return false;
			lock (this)
			{
				DateTime until = DateTime.UtcNow.AddMilliseconds(timeoutMs);
				while (View.ReadInt32(0) != 0)
				{
					if (DateTime.UtcNow >= until)
						return false;
					Thread.Sleep(PollMs);
				}
				View.WriteArray(4, bytes, 0, bytes.Length);
				Thread.MemoryBarrier();
				View.Write(0, bytes.Length);
				return true;
			}
		}

		/// <summary>Hands each message that arrives to the callback, on a background thread.</summary>
		public void StartListening(Action<string> onMessage)
		{
			if (listening)
				return;
			listening = true;
			listener = new Thread(() =>
			{
				while (listening)
				{
					string message = null;
					try
					{
						int length = View.ReadInt32(0);
						if (length > 0 && length <= Capacity - 4)
						{
							var bytes = new byte[length];
							View.ReadArray(4, bytes, 0, length);
							View.Write(0, 0);
							message = Encoding.UTF8.GetString(bytes);
						}
					}
					catch (Exception ex)
					{
						AppState.Log(ex, AppState.LogLevels.Errors);
					}
					if (message != null)
						onMessage(message);
					else
						Thread.Sleep(PollMs);
				}
			}) { IsBackground = true, Name = name };
			listener.Start();
		}

		public void Dispose()
		{
			listening = false;
			if (listener != null && listener != Thread.CurrentThread)
				listener.Join(500);
			if (view != null)
				view.Dispose();
			if (map != null)
				map.Dispose();
			view = null;
			map = null;
		}
	}
}
