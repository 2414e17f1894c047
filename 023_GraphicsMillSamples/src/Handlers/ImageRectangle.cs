/*
 * Plain value bag of a rectangle given by its center and size.
 */
namespace GraphicsMillSamples.Handlers
{
   public struct ImageRectangle
   {
      public double CenterX;
      public double CenterY;
      public double Width;
      public double Height;
   }
}
