namespace Dalrivex.GraphicsMill.Codecs {
    /// <summary>
    /// The numeric values are not in declaration order; CurrentDateTime is 2.
    /// </summary>
    public enum AviTimerStyle {
        VideoTime = 0,
        CurrentDateTime = 2,
        VideoTimeAndFrame = 1,
        // The names that 010_AviWatermark gives the same styles.
        CustomFormat = CurrentDateTime,
        FancyTime = VideoTimeAndFrame,
    }
}
