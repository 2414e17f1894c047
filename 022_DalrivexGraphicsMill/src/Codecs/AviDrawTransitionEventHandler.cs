/*
 * Signature of handlers for the AVI transition drawing event.
 */
namespace Dalrivex.GraphicsMill.Codecs {
    public delegate void AviDrawTransitionEventHandler(object sender, AviDrawTransitionEventArgs e);
}
