namespace Dalrivex.GraphicsMill.Codecs {

    public enum PsdFrameType {

        Raster = 1,

        /// <summary>
        /// Zero, so an uninitialized frame type reads as Unknown.
        /// </summary>
        Unknown = 0,

        Text = 2,

        /// <summary>Other names of Unknown (the reader rasterizes no adjustment layer) and Text.</summary>
        AdjustmentLayer = Unknown,

        TextLayer = Text,
    }

    public enum PsdTextJustification {

        All = 6,

        LastRight = 5,

        LastCenter = 4,

        LastLeft = 3,

        Center = 1,

        Right = 2,

        /// <summary>
        /// Zero, so default justification is Left.
        /// </summary>
        Left = 0,
    }
}
