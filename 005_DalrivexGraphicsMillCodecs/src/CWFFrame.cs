/*
 * Stores one author string per frame and copies it to and from CWFEncoderOptions. Public EncodedBy
 * wraps access in Lock/Unlock, while the internal EncodedByTU touches the field directly and is
 * what the option export and import overrides use before they call the base class.
 */
using Dalrivex.GraphicsMill;

namespace Dalrivex.GraphicsMill.Codecs
{
    public class CWFFrame : CustomFrame
    {
        private string _encodedBy;

        /// <summary>
        /// Default constructor.
        /// </summary>
        public CWFFrame()
        {
            _encodedBy = "John Doe";
        }

        /// <summary>
        /// Gets/sets the frame author.
        /// </summary>
        public string EncodedBy
        {
            get
            {
                // Lock is taken before the try, so the finally block unlocks only a lock that was
                // actually acquired.
                Lock();
                try
                {
                    return this.EncodedByTU;
                }
                finally
                {
                    Unlock();
                }
            }
            set
            {
                Lock();
                try
                {
                    this.EncodedByTU = value;
                }
                finally
                {
                    Unlock();
                }
            }
        }

        protected override IEncoderOptions CreateEmptyEncoderOptions()
        {
            return new CWFEncoderOptions();
        }

        protected override void OnExportEncoderOptions(IEncoderOptions options)
        {
            // The cast throws InvalidCastException for any options object that is not a
            // CWFEncoderOptions.
            CWFEncoderOptions o = (CWFEncoderOptions)options;
            o.EncodedBy = this.EncodedByTU;
            base.OnExportEncoderOptions(options);
        }

        protected override void OnImportEncoderOptions(IEncoderOptions options)
        {
            CWFEncoderOptions o = (CWFEncoderOptions)options;
            this.EncodedByTU = o.EncodedBy;
            base.OnImportEncoderOptions(options);
        }

        /// <summary>
        /// Reads and writes the field without locking.
        /// </summary>
        internal string EncodedByTU
        {
            get { return _encodedBy; }
            set { _encodedBy = value; }
        }
    }
}
