using System;
using System.IO;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// A class containing a set of static methods for easy and fast copying of streams.
	/// </summary>
	internal class StreamUtils
	{
		private StreamUtils()
		{
		}

		#region Binary data stream <-> Stream

		/// <summary>
		/// Serializes a binary buffer to a System.IO.Stream.
		/// </summary>
		/// <param name="pSrcBuffer">Binary data; cannot be NULL.</param>
		/// <param name="pDestStream">Object that represents the destination stream.</param>
		/// <param name="uintBytesToCopy">The number of bytes to copy.</param>
		/// <remarks>
		/// The method writes uintBytesToCopy bytes into the destination stream from the beginning of the buffer.
		/// </remarks>
		public unsafe static void Copy(byte* pSrcBuffer, Stream pDestStream, uint uintBytesToCopy)
		{
			if (pSrcBuffer == null)
				throw new System.ArgumentNullException("pSrcBuffer");

			if (pDestStream == null)
				throw new System.ArgumentNullException("pDestStream");

			if (!pDestStream.CanWrite)
				throw new System.ArgumentException("Stream should support writing.", "pDestStream");

			// The bounds arithmetic stays in uint range because the offset never exceeds
			// uintBytesToCopy.
			unchecked
			{
				if (uintBytesToCopy == 0)
					return;

				//Otherwise, copy bytes from buffer.
				uint uintArrayOffset = 0;
				const int intBufferSize = 100;
				byte[] pBuffer = new byte[intBufferSize];

				do
				{
					// For example, 250 bytes are copied in chunks of 100, 100 and 50.
					int intCurrentBufferSize = (int)System.Math.Min(uintBytesToCopy - uintArrayOffset, intBufferSize);

					int intBufferIndex = 0;
					while (intBufferIndex < intCurrentBufferSize)
					{
						pBuffer[intBufferIndex] = pSrcBuffer[uintArrayOffset];
						++uintArrayOffset;
						++intBufferIndex;
					}

					pDestStream.Write(pBuffer, 0, intCurrentBufferSize);
				}
				while (uintArrayOffset < uintBytesToCopy);
			}
		}

		/// <summary>
		/// Deserializes a System.IO.Stream object into the binary buffer.
		/// </summary>
		/// <param name="pSrcStream">Object that represents the source stream; should support reading and be not NULL.</param>
		/// <param name="pDestBuffer">Binary buffer to which the copying is performed.</param>
		/// <param name="uintBytesToCopy">Byte count to be copied.</param>
		public unsafe static void Copy(Stream pSrcStream, byte* pDestBuffer, uint uintBytesToCopy)
		{
			if (pSrcStream == null)
				throw new System.ArgumentNullException("pSrcStream");

			if (!pSrcStream.CanRead)
				throw new System.ArgumentException("Stream should support reading.", "pSrcStream");

			if (pDestBuffer == null)
				throw new System.ArgumentNullException("pDestBuffer");

			// The bounds arithmetic stays in uint range because the offset never exceeds
			// uintBytesToCopy.
			unchecked
			{
				if (uintBytesToCopy == 0)
					return;

				//Otherwise, copy bytes from stream.

				uint uintArrayOffset = 0;
				const int intBufferSize = 100;
				byte[] pBuffer = new byte[intBufferSize];

				do
				{
					int intCurrentBufferSize = (int)System.Math.Min(uintBytesToCopy - uintArrayOffset, intBufferSize);
					// Only the bytes actually read are copied; stops early at end of stream.
					intCurrentBufferSize = pSrcStream.Read(pBuffer, 0, intCurrentBufferSize);
					if (intCurrentBufferSize <= 0)
						break;

					int intBufferIndex = 0;
					while (intBufferIndex < intCurrentBufferSize)
					{
						pDestBuffer[uintArrayOffset] = pBuffer[intBufferIndex];
						++uintArrayOffset;
						++intBufferIndex;
					}
				}
				while (uintArrayOffset < uintBytesToCopy);
			}
		}
		#endregion

		#region Stream <-> Stream

		/// <summary>
		/// Deserializes a System.IO.Stream object to another System.IO.Stream object.
		/// </summary>
		public static void Copy(Stream pSrcStream, Stream pDestStream)
		{
			// Copies from the current position using the total Length; Convert throws
			// OverflowException above uint.MaxValue.
			Copy(pSrcStream, pDestStream, System.Convert.ToUInt32(pSrcStream.Length));
		}

		public static void Copy(Stream pSrcStream, Stream pDestStream, uint uintBytesToCopy)
		{
			if (pSrcStream == null)
				throw new System.ArgumentNullException("pSrcStream");

			if (!pSrcStream.CanRead)
				throw new System.ArgumentException("Stream should support reading.", "pSrcStream");

			if (pDestStream == null)
				throw new System.ArgumentNullException("pDestStream");

			if (!pDestStream.CanWrite)
				throw new System.ArgumentException("Stream should support writing.", "pDestStream");

			if (uintBytesToCopy == 0)
				return;

			//Otherwise, copy bytes from stream.

			const int intBufferSize = 100;
			byte[] pBuffer = new byte[intBufferSize];
			do
			{
				// Reads at most 100 bytes per pass and never more than what remains.
				int intBytesRead = pSrcStream.Read(pBuffer, 0, (int)System.Math.Min(uintBytesToCopy, intBufferSize));
				// Stops early at end of stream, so fewer bytes than requested may be written.
				if (intBytesRead <= 0)
					break;
				pDestStream.Write(pBuffer, 0, intBytesRead);
				uintBytesToCopy -= (uint)intBytesRead;
			}
			while (uintBytesToCopy > 0);
		}

		#endregion
	}
}
