/*
 * Signature of handlers for the AVI watermark drawing event.
 */
namespace Dalrivex.GraphicsMill.Codecs {
    public delegate void AviDrawWatermarkEventHandler(object sender, AviDrawWatermarkEventArgs e);
}
