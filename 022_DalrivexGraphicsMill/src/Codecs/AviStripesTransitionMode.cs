/*
 * Stripe directions; AviStripesTransition maps them to native codes 1 and 0.
 */
namespace Dalrivex.GraphicsMill.Codecs {
    public enum AviStripesTransitionMode {
        HorizontalOut = 1,
        HorizontalIn = 0,
    }
}
