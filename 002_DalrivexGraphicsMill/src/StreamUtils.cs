/*
 * Copies bytes through a 100-byte managed buffer: from unmanaged memory into a stream, from a
 * stream into unmanaged memory, or from one stream to another. Every overload that takes a count
 * checks its arguments first and does nothing when the count is zero. The reading overloads stop
 * early when Read returns zero, so fewer bytes than requested can arrive, and the caller is not
 * told how many.
 */
using System;
using System.IO;

namespace Dalrivex.GraphicsMill {
    internal class StreamUtils {
        /// <summary>
        /// The class has only static members, and this constructor stops outside code from creating
        /// instances.
        /// </summary>
        private StreamUtils() {
        }

        /// <summary>
        /// The caller must make sure pSrcBuffer points to at least uintBytesToCopy readable bytes,
        /// because the pointer is indexed without bounds checks.
        /// </summary>
        unsafe public static void Copy(byte* pSrcBuffer, Stream pDestStream, uint uintBytesToCopy) {
            if (pSrcBuffer == null)
                throw new ArgumentNullException("pSrcBuffer");
            if (pDestStream == null)
                throw new ArgumentNullException("pDestStream");
            if (!pDestStream.CanWrite)
                throw new ArgumentException("Stream should support writing.", "pDestStream");

            if (uintBytesToCopy != 0) {
                uint ui_bytes_copied = 0;
                int int_bytes_iter, int_buffer_size;
                const int cint_buffer = 100;
                byte[] ui_buffer = new byte[cint_buffer];

                while (ui_bytes_copied < uintBytesToCopy) {
                    // Each pass takes the smaller of the bytes still owed and 100, so a count of
                    // 250 is written as chunks of 100, 100 and 50.
                    int_buffer_size = (int)Math.Min(uintBytesToCopy - ui_bytes_copied, (uint)cint_buffer);

                    for (int_bytes_iter = 0; int_bytes_iter < int_buffer_size; int_bytes_iter++) {
                        ui_buffer[int_bytes_iter] = pSrcBuffer[ui_bytes_copied];
                        ui_bytes_copied++;
                    }

                    pDestStream.Write(ui_buffer, 0, int_buffer_size);
                }
            }
        }

        /// <summary>
        /// The caller must make sure pDestBuffer has room for uintBytesToCopy bytes.
        /// </summary>
        unsafe public static void Copy(Stream pSrcStream, byte* pDestBuffer, uint uintBytesToCopy) {
            if (pSrcStream == null)
                throw new ArgumentNullException("pSrcStream");
            if (!pSrcStream.CanRead)
                throw new ArgumentException("Stream should support reading.", "pSrcStream");
            if (pDestBuffer == null)
                throw new ArgumentNullException("pDestBuffer");

            if (uintBytesToCopy != 0) {
                uint ui_bytes_copied = 0;
                int int_bytes_iter, int_buffer_size;
                const int cint_buffer = 100;
                byte[] ui_buffer = new byte[cint_buffer];

                while (ui_bytes_copied < uintBytesToCopy) {
                    int_buffer_size = (int)Math.Min(uintBytesToCopy - ui_bytes_copied, (uint)cint_buffer);
                    // Read may return fewer bytes than asked for, so only that many are copied and
                    // ui_bytes_copied advances by the returned amount.
                    int_buffer_size = pSrcStream.Read(ui_buffer, 0, int_buffer_size);
                    // At end of stream the loop ends, and the destination bytes past those already
                    // copied are left unchanged.
                    if (int_buffer_size <= 0)
                        break;

                    for (int_bytes_iter = 0; int_bytes_iter < int_buffer_size; int_bytes_iter++) {
                        pDestBuffer[ui_bytes_copied] = ui_buffer[int_bytes_iter];
                        ui_bytes_copied++;
                    }
                }
            }
        }

        public static void Copy(Stream pSrcStream, Stream pDestStream) {
            // The source's Length is converted with Convert.ToUInt32, which throws
            // OverflowException when Length is above uint.MaxValue; reading begins at the stream's
            // current position.
            Copy(pSrcStream, pDestStream, Convert.ToUInt32(pSrcStream.Length));
        }

        public static void Copy(Stream pSrcStream, Stream pDestStream, uint uintBytesToCopy) {
            if (pSrcStream == null)
                throw new ArgumentNullException("pSrcStream");
            if (!pSrcStream.CanRead)
                throw new ArgumentException("Stream should support reading.", "pSrcStream");
            if (pDestStream == null)
                throw new ArgumentNullException("pDestStream");
            if (!pDestStream.CanWrite)
                throw new ArgumentException("Stream should support writing.", "pDestStream");

            if (uintBytesToCopy != 0) {
                const int cint_buffer = 100;
                byte[] ui_buffer = new byte[cint_buffer];
                int int_bytes_read;
                
                if (uintBytesToCopy > 0) {
                    do {
                        int_bytes_read = pSrcStream.Read(ui_buffer, 0, cint_buffer);
                        // A read of zero means end of stream, so copying stops even if bytes are
                        // still owed.
                        if (int_bytes_read <= 0)
                            break;
                        pDestStream.Write(ui_buffer, 0, int_bytes_read);
                        uintBytesToCopy -= (uint)int_bytes_read;
                    }
                    while (uintBytesToCopy > 0);
                }
            }
        }
    }
}
