using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.Codecs
{
    public class CWFReader : CustomFormatReader
    {
        int _width;
        int _height;
        Stream _stream;

        /// <summary>
        /// CWFReader constructor.
        /// </summary>
        public CWFReader() :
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
            get
            {
                return 2;
            }
        }

        /// <summary>
        /// Creates an exact copy of the object.
        /// </summary>
        /// <returns></returns>
        public override object Clone()
        {
            return new CWFReader();
        }

        /// <summary>
        /// Creates a new empty frame.
        /// </summary>
        /// <returns></returns>
        protected override CustomFrame GetEmptyFrame()
        {
            return new CWFFrame();
        }

        /// <summary>
        /// Checks if media is supported. Be sure to reset FilePointer (using Seek(0, SeekOrigin.Begin)) after using stream!
        /// </summary>
        protected override bool IsSupported(Stream stream)
        {
            bool resb = false;

            try
            {
                if (IsHeaderCorrect(stream))
                {
                    int width = ReadSeptets(stream);
                    int height = ReadSeptets(stream);
                    resb = ((width > 0) && (height > 0));
                }
            }
            catch (MediaCorruptedException)
            {
                resb = false;
            }
            finally
            {
                stream.Seek(0L, SeekOrigin.Begin);
            }

            return resb;
        }

        /// <summary>
        /// Loads frame bitmap, need to call SetLoadedBitmap method of the Frame object.
        /// </summary>
        protected override void LoadFrameBitmap()
        {
            // Initializes reader
            // Reads header and sets all common parameters
            InitializeReader();

            // Creates bitmap and reads its raw data
            Bitmap bm = new Bitmap(_width, _height, PixelFormat.Format1bppIndexed);
            BitmapData bd = bm.LockBits();
            try
            {
                // Line width in bytes
                int wbits = (_width + 7) >> 3;

                // Buffer for one WBMP data line. 
                byte[] arr = new byte[wbits];

                IntPtr scan0 = bd.Scan0;

                // We should always call ResetEvents method before processing events.
                // When the client calls the Cancel method on this codec, the load process will 
                // be aborted and an OperationCancelledException is thrown.
                this.ResetEvents(_height);

                // Enumerating data in bitmap.
                for (int y = 0; y < _height; y++)
                {
                    // Reads one line from file.
                    _stream.Read(arr, 0, wbits);

                    // Copy to bitmap line by line
                    System.Runtime.InteropServices.Marshal.Copy(arr, 0, scan0, wbits);
                    scan0 = (IntPtr)((long)scan0 + bd.Stride);

                    this.UpdateEvents(1);
                }
            }

            finally
            {
                bm.UnlockBits(bd);
            }


            if (this.GetLoadingMode() == CustomFormatReader.LoadingMode.Thumbnail)
            {
                //resize result bitmap.
                bm.Transforms.Resize(base.GetThumbnailWidthToLoad(), base.GetThumbnailHeightToLoad());
                //convert to standard 24-bit RGB pixel format.
                bm.ColorManagement.Convert(Dalrivex.GraphicsMill.PixelFormat.Format24bppRgb);
            }

            SetLoadedBitmap(bm);
        }

        /// <summary>
        /// Loads common image parameters.
        /// </summary>
        protected override void LoadFrameParameters()
        {
            // Represent media as one frame.
            // (Do not remove code!)
            CustomFrame frame = base.GetLoadingFrame();
            frame.InitializeCustomFrameTU(null, 0, 0, _width, _height, Dalrivex.GraphicsMill.PixelFormat.Format1bppIndexed, 72, 72, null);
        }

        /// <summary>
        /// Opens reader from the given file.
        /// </summary>
        /// <param name="fileName"></param>
        protected override void OpenReader(string fileName)
        {
            // Represent media as one frame.
            // (Do not remove code!)
            base.SetFrameCount(1);

            // Opens stream.
            _stream = new MemoryStream(File.ReadAllBytes(fileName));

            // Actually, we do not need call this.InitializeReader because
            // loaders call LoadFrameParameters method immediately.
            // But, because our codec capable of working with streams,
            // let's initialize it as if user will work with stream.

            try
            {
                InitializeReader();
            }

            catch
            {
                CloseReader();
                throw;
            }

        }

        /// <summary>
        /// Opens reader from the given stream.
        /// </summary>
        /// <param name="stream"></param>
        protected override void OpenReader(Stream stream)
        {
            // Represent media as one frame.
            // (Do not remove code!)
            base.SetFrameCount(1);

            // Attaches stream.
            _stream = stream;

            // Actually, we do not need call this.InitializeReader because
            // loaders call LoadFrameParameters method immediately.
            // But, because our codec capable of working with streams,
            // let's initialize it as if user will work with stream.
            try
            {
                InitializeReader();
            }


            catch
            {
                CloseReader();

                throw;
            }

        }

        /// <summary>
        /// Closes reader.
        /// </summary>
        protected override void CloseReader()
        {
            // Sets your stream object to null. Do not close it.
            _stream = null;

            // Do not forget to call base method.
            base.CloseReader();
        }

        /// <summary>
        /// Read declared integer value from the stream of 1-byte septets.
        /// Current position in the supplied stream is incremented by number of bytes read.
        /// </summary>
        /// <returns>Integer value equal to the number stored in the data at the current position of the stream</returns>
        private Int32 ReadSeptets(Stream stream)
        {
            Int32 result = 0;
            byte[] buf = new byte[1];

            do
            {
                if (stream.Read(buf, 0, 1) == 0)
                    break;
                if (result > (Int32.MaxValue >> 7))
                    throw new MediaCorruptedException();
                result <<= 7;
                result += (buf[0] & 0x7F);
            }
            while ((buf[0] & 0x80) != 0);

            return result;
        }

        /// <summary>
        /// Sets all necessary parameters of codec object
        /// </summary>
        private void InitializeReader()
        {
            // Move stream to beginning and verify image is correct
            if (!IsHeaderCorrect(_stream))
            {
                throw new MediaCorruptedException();
            }

            // Read width and height of image (each saved in 1-byte septets).
            _width = ReadSeptets(_stream);
            _height = ReadSeptets(_stream);

            if ((_width <= 0) || (_height <= 0))
            {
                throw new MediaCorruptedException();
            }
        }

        /// <summary>
        /// Verifies "magic number" (first bytes) of WBMP type-00 file
        /// </summary>
        private bool IsHeaderCorrect(Stream stream)
        {
            bool success = true;
            stream.Seek(0L, SeekOrigin.Begin);
            byte[] arr = new byte[2];

            // Read next two bytes
            stream.Read(arr, 0, 2);

            // First byte must contain "type of image" parameter equal to zero
            // Second byte must contain ExtHeader equal to zero
            if ((arr[0] != 0) || (arr[1] != 0))
            {
                success = false;
            }

            return success;
        }

    }
}
