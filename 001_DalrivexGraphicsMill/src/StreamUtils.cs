using System;
using System.IO;

namespace Dalrivex.GraphicsMill
{
    /// <summary>
    /// Contain methods to work with <see cref="System.IO.Stream"/>.
    /// </summary>
    internal class StreamUtils
    {
        /// <summary>
        /// <b>StreamUtils</b> is multi-static class so its constructor is private.
        /// </summary>
        private StreamUtils()
        {
        }

        /// <summary>
        /// Copies bytes from buffer to the given stream.
        /// </summary>
        /// <param name="pSrcBuffer">Source buffer.</param> 
        /// <param name="pDestStream">The stream to copy bytes to.</param>
        /// <param name="uintBytesToCopy">The number of bytes to copy.</param>
        public static unsafe void Copy (byte * pSrcBuffer, Stream pDestStream, uint uintBytesToCopy)
        {
            // Copies in 100-byte blocks through a managed buffer. The caller must guarantee that
            // pSrcBuffer holds at least uintBytesToCopy readable bytes.
            if (pSrcBuffer == null)
                throw new ArgumentNullException("pSrcBuffer");

            if (pDestStream == null)
                throw new ArgumentNullException("pDestStream");

            if (pDestStream.CanWrite == false)
                throw new ArgumentException(
                    "Stream should support writing.",
                    "pDestStream"
                );
           
            // Zero bytes returns only after the null and writability checks have passed.
            if(uintBytesToCopy == 0)
                return;
            
            uint uintProccessedBytesTotalNumber = 0;
            int intProcessedBytesNumber = 0;
            int intBytesToCopy;
            /* Block size */
            const int intBlockSize = 100;
            byte[] pByteBuffer = new byte[intBlockSize];

            while (uintProccessedBytesTotalNumber < uintBytesToCopy)
            {
                // Block length is the remaining count capped at 100. For example, 250 bytes are
                // written as 100, 100 and 50.
                intBytesToCopy = (int)Math.Min(uintBytesToCopy - uintProccessedBytesTotalNumber, (uint)intBlockSize);

                for (
                        intProcessedBytesNumber = 0;
                        intProcessedBytesNumber < intBytesToCopy;
                        uintProccessedBytesTotalNumber++,
                        intProcessedBytesNumber++
                    )
                {
                    pByteBuffer[intProcessedBytesNumber] = *(pSrcBuffer + uintProccessedBytesTotalNumber);
                }

                pDestStream.Write(pByteBuffer, 0, intBytesToCopy);
            }
        }

        /// <summary>
        /// Copies bytes from the given stream to unmanaged buffer.
        /// </summary>
        /// <param name="pSrcStream">The stream to copy bytes from.</param> 
        /// <param name="pDestBuffer">Destination buffer.</param>
        /// <param name="uintBytesToCopy">The number of bytes to copy.</param>
        public static unsafe void Copy (Stream pSrcStream, byte * pDestBuffer, uint uintBytesToCopy)
        {
            // The caller must guarantee that pDestBuffer has room for uintBytesToCopy bytes.
            if (pSrcStream == null)
                throw new ArgumentNullException("pSrcStream");
            
            if (pSrcStream.CanRead == false)
                throw new ArgumentException(
                    "Stream should support reading.",
                    "pSrcStream"
                );
            
            if (pDestBuffer == null)
                throw new ArgumentNullException("pDestBuffer");

            if(uintBytesToCopy == 0)
                return;
            
            uint uintProccessedBytesTotalNumber = 0;
            int intProcessedBytesNumber = 0;
            int intBytesToCopy;
            /* Block size */
            const int intBlockSize = 100;
            byte[] pByteBuffer = new byte[intBlockSize];

            while (uintProccessedBytesTotalNumber < uintBytesToCopy)
            {
                intBytesToCopy = (int)Math.Min(
                                              uintBytesToCopy - uintProccessedBytesTotalNumber,
                                              (uint)intBlockSize
                                          );
                // The loop below advances by the number of bytes actually read on every pass.
                intBytesToCopy = pSrcStream.Read(pByteBuffer, 0, intBytesToCopy);
                if (intBytesToCopy == 0)
                    break;
                
                for (
                        intProcessedBytesNumber = 0;
                        intProcessedBytesNumber < intBytesToCopy;
                        uintProccessedBytesTotalNumber++, intProcessedBytesNumber++
                    )
                {
                    *(pDestBuffer + uintProccessedBytesTotalNumber) = pByteBuffer[intProcessedBytesNumber];
                }
            }
        }

        /// <summary>
        /// Copies all bytes from one stream to another.
        /// </summary>
        /// <param name="pSrcStream">
        /// The stream to copy bytes from.
        /// </param>
        /// <param name="pDestStream">
        /// The stream to copy bytes to.
        /// </param>
        public static void Copy(Stream pSrcStream, Stream pDestStream)
        {
            // Copies from the stream's current position but sizes the copy by total Length.
            // Convert.ToUInt32 throws OverflowException when Length exceeds uint.MaxValue, and
            // streams without a Length throw before any copying.
            Copy(pSrcStream, pDestStream, Convert.ToUInt32(pSrcStream.Length));
        }

        /// <summary>
        /// Copies bytes from one stream to another.
        /// </summary>
        /// <param name="pSrcStream">
        /// The stream to copy bytes from.
        /// </param>
        /// <param name="pDestStream">
        /// The stream to copy bytes to.
        /// </param>
        /// <param name="uintBytesToCopy">
        /// The number of bytes to copy.
        /// </param>
        public static void Copy(Stream pSrcStream, Stream pDestStream, uint uintBytesToCopy)
        {
            if (pSrcStream == null)
                throw new ArgumentNullException("pSrcStream");

            if (pSrcStream.CanRead == false)
                throw new ArgumentException(
                                            "Stream should support reading.",
                                            "pSrcStream"
                                           );
            
            if (pDestStream == null)
                throw new ArgumentNullException("pDestStream");
            
            if (pDestStream.CanWrite == false)
                throw new ArgumentException(
                                            "Stream should support writing.",
                                            "pDestStream"
                                           );

            if (uintBytesToCopy == 0)
                return;
            
            /* Block size */
            const int intBlockSize = 100;
            int intReadBytesNumber;
            byte[] pByteBuffer = new byte[intBlockSize];

            do
            {
                // A request is never larger than the remaining count or the 100-byte buffer.
                intReadBytesNumber = pSrcStream.Read(pByteBuffer, 0, (int)Math.Min(uintBytesToCopy, (uint)intBlockSize));
                if (intReadBytesNumber == 0)
                    break;
                pDestStream.Write(pByteBuffer, 0, intReadBytesNumber);
                // Subtracts the bytes actually read, so a short read leaves the rest for the next
                // pass.
                uintBytesToCopy -= (uint)intReadBytesNumber;
            }
            while (uintBytesToCopy > 0);
        }
    }
}
