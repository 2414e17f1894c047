using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.Codecs
{
    public class CWFWriter : CustomFormatWriter
    {
        private Stream _stream;
        private string _encodedBy;

        /// <summary>
        /// CWFWriter constructor.
        /// </summary>
        public CWFWriter() :
            base()
        {
            this.SetDefaultExtension("*.wbmp");
            this.SetFormatName("WBMP");
            this.SetFormatDescription("Custom WBMP");
            this.SetFilterString("*.wbm;*.wbmp");
            this.SetMimeType("image/vnd.wap.wbmp");
            this.SetMediaFormat(6L);
        }

        /// <summary>
        /// Represents codec priority.
        /// </summary>
        public override int CodecPriority
        {
            get { return 2; }
        }

        /// <summary>
        /// Creates an exact copy of the object.
        /// </summary>
        /// <returns></returns>
        public override object Clone()
        {
            return new CWFWriter();
        }

        /// <summary>
        /// Creates a new empty frame.
        /// </summary>
        /// <returns></returns>
        public override IFrame GetEmptyFrame()
        {
            return new CWFFrame();
        }

        /// <summary>
        /// Closes writer.
        /// </summary>
        protected override void CloseWriter()
        {
            _stream = null;
            base.CloseWriter();
        }

        /// <summary>
        /// Gets the first tightly matched pixel format from the list of supported ones.
        /// </summary>
        /// <param name="pixelFormat"></param>
        /// <returns></returns>
        protected override Dalrivex.GraphicsMill.PixelFormat GetClosestPixelFormat(Dalrivex.GraphicsMill.PixelFormat pixelFormat)
        {
            return Dalrivex.GraphicsMill.PixelFormat.Format1bppIndexed;
        }

        /// <summary>
        /// We only support 1-bit indexed pixel format.
        /// </summary>
        /// <returns></returns>
        protected override Dalrivex.GraphicsMill.PixelFormat[] GetSupportedPixelFormats()
        {
            return new Dalrivex.GraphicsMill.PixelFormat[] { 
                Dalrivex.GraphicsMill.PixelFormat.Format1bppIndexed}; 
        }

        /// <summary>
        /// Returns True if the specified pixel format supported by writer.
        /// </summary>
        /// <param name="pixelFormat"></param>
        /// <returns></returns>
        public override bool IsPixelFormatSupported(Dalrivex.GraphicsMill.PixelFormat pixelFormat)
        {
            return pixelFormat == Dalrivex.GraphicsMill.PixelFormat.Format1bppIndexed;
        }

        /// <summary>
        /// Occurs before frame being added to the file (inside AddFrame method).
        /// </summary>
        /// <param name="frame">A frame to add.</param>
        protected override void OnBeforeAddFrame(IFrame frame)
        {
            base.OnBeforeAddFrame(frame);

            if (this.GetWrittenFrameCount() > 0)
            {
                throw new ApplicationException("Media format doesn't support multiple frames.");
            }
        }

        /// <summary>
        /// Represents encoder options.
        /// </summary>
        protected override void OnExportEncoderOptions(IEncoderOptions options)
        {
            CWFEncoderOptions o = new CWFEncoderOptions();
            o.EncodedBy = _encodedBy;

            options = o;

            base.OnExportEncoderOptions(options);

            System.Diagnostics.Debug.WriteLine("Encoded by " + _encodedBy);

        }

        /// <summary>
        /// Represents encoder options.
        /// </summary>
        protected override void OnImportEncoderOptions(IEncoderOptions options)
        {
            CWFEncoderOptions o = (CWFEncoderOptions)options;
            _encodedBy = o.EncodedBy;

            base.OnImportEncoderOptions(options);
        }

        /// <summary>
        /// Opens writer for the given file.
        /// </summary>
        /// <param name="stream"></param>
        protected override void OpenWriter(Stream stream)
        {
            // Opens the file for CustomWriter (writes header).
            // You must use it if you extend CustomWriter.
            base.OpenWriter(stream);

            // Saves the stream.
            _stream = base.GetStream();
        }

        /// <summary>
        /// Saves a frame to Stream.
        /// </summary>
        protected override void SaveFrameBitmap(Bitmap bitmap)
        {
            if (bitmap == null)
                throw new ArgumentNullException("bitmap");

            // Write from the beginning of the stream.
            _stream.Seek(0L, SeekOrigin.Begin);

            // Simple: write header.
            _stream.WriteByte(0);
            _stream.WriteByte(0);
            WriteSeptets(bitmap.Width, _stream);
            WriteSeptets(bitmap.Height, _stream);

            // Get raw bitmap data to work with
            Dalrivex.GraphicsMill.BitmapData bd = bitmap.LockBits();
            try
            {
                // Line width in bytes
                int wbits = (bitmap.Width + 7) / 8;

                // Buffer for one WBMP data line.
                byte[] arr = new byte[wbits];

                IntPtr scan0 = bd.Scan0;

                // wbp already contains black, invert not needed
                bool invert = false;

                //Check if need to invert bitmap
                if (bitmap.Palette[0].R != 0)
                {
                    invert = true;
                }
                
                // We should always call ResetEvents method before processing events.
                // When the client calls the Cancel method on this codec, the write process will 
                // be aborted and an OperationCancelledException is thrown.
                this.ResetEvents(bitmap.Height);

                // Enumerating data in bitmap.
                for (int y = 0; y < bitmap.Height; y++)
                {
                    // Copy one bitmap line into the buffer
                    System.Runtime.InteropServices.Marshal.Copy(scan0, arr, 0, wbits);

                    if (invert)
                    {
                        for (int i = 0; i < wbits; i++)
                        {
                            arr[i] = (byte)~arr[i];  // invert image
                        }
                    }

                    // Write the line to the stream.
                    _stream.Write(arr, 0, wbits);
                    scan0 = (IntPtr)((long)scan0 + bd.Stride);

                    this.UpdateEvents(1);
                }

            }
            finally
            {
                bitmap.UnlockBits(bd);
            }

            Console.WriteLine(_encodedBy);

        }

        private void WriteSeptets(int n, Stream stream)
        {
            int i = 0;
            int j = 0;
            while (i != n)
            {
                i += (n & (127 << 7 * j++));
            }

            for (int k = j - 1; k > 0; k--)
            {
                stream.WriteByte((byte)(128 | ((n & (127 << 7 * k)) >> (7 * k))));
            }

            stream.WriteByte((byte)(n & 127));
        }
    }

}
