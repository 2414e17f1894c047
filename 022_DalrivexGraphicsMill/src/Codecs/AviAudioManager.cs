/*
 * Wraps a native AVI audio manager pointer. It exposes per-stream audio properties and editing
 * calls that add, append and export audio streams, taking audio from another manager, a stream or
 * a file. Each public member takes the object lock, calls its underscore-prefixed counterpart and
 * releases the lock in a finally block, so the lock is freed even when the inner call throws.
 * Shorter overloads pass 0 for an omitted offset, duration or destination offset. The constructor
 * makes sure the library module exists before it stores the pointer.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed partial class AviAudioManager : LockableObject
	{
		/// <summary>
		/// Forwards to the two-argument overload with 0 as its second argument; the stream overload
		/// below does the same.
		/// </summary>
		public static int GetAudioDuration(string fileName) { return GetAudioDuration(fileName, 0); }
		
		public static int GetAudioDuration(Stream stream) { return GetAudioDuration(stream, 0); }
		/// <summary>
		/// A null pointer raises ArgumentNullException. GetInstance runs before the pointer is
		/// stored, so the library module is loaded for this object's lifetime. If anything here
		/// throws, succeeded stays false and the finally block disposes the base with disposing
		/// false.
		/// </summary>
		internal unsafe AviAudioManager(ImagingFramework.AviAudioManager* manager)
		{
			bool succeeded = false;
			try
			{
				if(manager == null) throw new ArgumentNullException("manager");

				AviProcessorLibraryModule.GetInstance();
				m_pInternalManager = manager;
				
				succeeded = true;
			}
			finally
			{
				if(!succeeded) 
				{
					base.Dispose(false);
				}
			}
		}

		
		/// <summary>
		/// The getters here and below pass streamIndex to the inner method without checking it, so
		/// any range check happens in that method.
		/// </summary>
		public int AudioStreamCount
		{
			get
			{
				Lock();
				try
				{
					return _AudioStreamCount;
				}
				finally
				{
					Unlock();
				}
			}
		}

		
		public int GetChannelCount(int streamIndex)
		{
			Lock();
			try
			{
				return _GetChannelCount(streamIndex);
			}
			finally
			{
				Unlock();
			}
		}

		
		public int GetBitsPerSample(int streamIndex)
		{
			Lock();
			try
			{
				return _GetBitsPerSample(streamIndex);
			}
			finally
			{
				Unlock();
			}
		}

		
		public int GetAverageBytesPerSecond(int streamIndex)
		{
			Lock();
			try
			{
				return _GetAverageBytesPerSecond(streamIndex);
			}
			finally
			{
				Unlock();
			}
		}

		
		public int GetDuration(int streamIndex)
		{
			Lock();
			try
			{
				return _GetDuration(streamIndex);
			}
			finally
			{
				Unlock();
			}
		}
		#region Editing Section

		
		/// <summary>
		/// Only this manager is locked, not the source manager passed in. The overload below passes
		/// 0 for sourceOffset and duration.
		/// </summary>
		public int AddAudioStream(AviAudioManager manager, int sourceAudioStreamIndex, int sourceOffset, int duration, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				return _AddAudioStream(manager, sourceAudioStreamIndex, sourceOffset, duration, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public int AddAudioStream(AviAudioManager manager, int sourceAudioStreamIndex, 
			[MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				return _AddAudioStream(manager, sourceAudioStreamIndex, 0, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		/// <summary>
		/// Stream sources are handed through as they are: this code does not open, position or
		/// close the stream.
		/// </summary>
		public int AddAudioStream(Stream stream, int sourceOffset, int duration, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				return _AddAudioStream(stream, sourceOffset, duration, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public int AddAudioStream(Stream stream, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				return _AddAudioStream(stream, 0, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		/// <summary>
		/// The file name is passed through with no null or existence check at this level.
		/// </summary>
		public int AddAudioStream(string fileName, int sourceOffset, int duration, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				return _AddAudioStream(fileName, sourceOffset, duration, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public int AddAudioStream(string fileName, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				return _AddAudioStream(fileName, 0, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}

		
		/// <summary>
		/// Calls a separate parameterless inner overload instead of forwarding zeros.
		/// </summary>
		public int AddAudioStream()
		{
			Lock();
			try
			{
				return _AddAudioStream();
			}
			finally 
			{
				Unlock();
			}
		}

		
		/// <summary>
		/// This is the full form. The shorter overloads pass 0 for destinationOffset, and then also
		/// for sourceOffset and duration. As with adding, only this object's lock is held.
		/// </summary>
		public void AppendAudioStream(int streamIndex, AviAudioManager manager, int sourceAudioStreamIndex, int sourceOffset, int duration, int destinationOffset, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, manager, sourceAudioStreamIndex, sourceOffset, duration, destinationOffset, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void AppendAudioStream(int streamIndex, AviAudioManager manager, int sourceAudioStreamIndex, int sourceOffset, int duration, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, manager, sourceAudioStreamIndex, sourceOffset, duration, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void AppendAudioStream(int streamIndex, AviAudioManager manager, int sourceAudioStreamIndex, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, manager, sourceAudioStreamIndex, 0, 0, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		/// <summary>
		/// Stream-source appends follow the same pattern, passing 0 for destinationOffset and then
		/// also for sourceOffset and duration.
		/// </summary>
		public void AppendAudioStream(int streamIndex, Stream stream, int sourceOffset, int duration, int destinationOffset, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, stream, sourceOffset, duration, destinationOffset, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void AppendAudioStream(int streamIndex, Stream stream, int sourceOffset, int duration, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, stream, sourceOffset, duration, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void AppendAudioStream(int streamIndex, Stream stream, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, stream, 0, 0, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void AppendAudioStream(int streamIndex, string fileName, int sourceOffset, int duration, int destinationOffset, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, fileName, sourceOffset, duration, destinationOffset, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void AppendAudioStream(int streamIndex, string fileName, int sourceOffset, int duration, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, fileName, sourceOffset, duration, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void AppendAudioStream(int streamIndex, string fileName, [MarshalAs(UnmanagedType.U1)] bool cutToVideoDuration)
		{
			Lock();
			try
			{
				_AppendAudioStream(streamIndex, fileName, 0, 0, 0, cutToVideoDuration);
			}
			finally 
			{
				Unlock();
			}
		}
		#endregion

		
		/// <summary>
		/// The shorter export overloads pass 0 for sourceOffset and duration. The stream or file
		/// name goes through unchecked.
		/// </summary>
		public void ExportAudioStream(int streamIndex, Stream stream, int sourceOffset, int duration)
		{
			Lock();
			try
			{
				_ExportAudioStream(streamIndex, stream, sourceOffset, duration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void ExportAudioStream(int streamIndex, Stream stream)
		{
			Lock();
			try
			{
				_ExportAudioStream(streamIndex, stream, 0, 0);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void ExportAudioStream(int streamIndex, string fileName, int sourceOffset, int duration)
		{
			Lock();
			try
			{
				_ExportAudioStream(streamIndex, fileName, sourceOffset, duration);
			}
			finally 
			{
				Unlock();
			}
		}


		
		public void ExportAudioStream(int streamIndex, string fileName)
		{
			Lock();
			try
			{
				_ExportAudioStream(streamIndex, fileName, 0, 0);
			}
			finally 
			{
				Unlock();
			}
		}

		#region Internal Members

		/// <summary>
		/// The lock covers only reading the pointer; the caller uses the returned pointer afterward
		/// without the lock held.
		/// </summary>
		internal 
	     unsafe    ImagingFramework.AviAudioManager* InternalAudioManager
		{
			get
			{
				Lock();
				try
				{
					return _InternalAudioManager;
				}
				finally
				{
					Unlock();
				}
			}
		}

		/// <summary>
		/// Reads the pointer without taking the lock, unlike InternalAudioManager.
		/// </summary>
		internal 
	     unsafe    ImagingFramework.AviAudioManager* _InternalAudioManager
		{
			get
			{
				return m_pInternalManager;
			}
		}

		/// <summary>
		/// Assigned in the constructor and not reassigned anywhere in this code.
		/// </summary>
		private 
		     unsafe    ImagingFramework.AviAudioManager* m_pInternalManager;

		#endregion
	}
}
