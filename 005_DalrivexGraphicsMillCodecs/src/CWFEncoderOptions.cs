using System;
using System.Text;
using Dalrivex.GraphicsMill;

namespace Dalrivex.GraphicsMill.Codecs
{
    public class CWFEncoderOptions : CustomEncoderOptions
    {
        private string _encodedBy;

        /// <summary>
        /// Default constructor.
        /// </summary>
        public CWFEncoderOptions()
        {
            _encodedBy = "John Doe";
        }

        /// <summary>
        /// Initializes options.
        /// </summary>
        /// <param name="encodedBy">Encoder author.</param>
        public CWFEncoderOptions(string encodedBy)
        {
            _encodedBy = encodedBy;
        }

        /// <summary>
        /// Gets/sets the encoder author.
        /// </summary>
        public string EncodedBy
        {
            get { return _encodedBy; }
            set { _encodedBy = value; }
        }

        /// <summary>
        /// Represents media format supported by current encoder.
        /// </summary>
        public override Int64 MediaFormat
        {
            // Media format code of WBMP.
            get { return 6L; }
        }

        /// <summary>
        /// Converts options to frame. It's used internally for exported options processing.
        /// </summary>
        /// <returns></returns>
        public override Frame ToFrame()
        {
            CWFFrame frame = new CWFFrame();
            frame.EncodedBy = this.EncodedBy;

            return frame;
        }
    }
}
