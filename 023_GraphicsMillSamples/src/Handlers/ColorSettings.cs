/*
 * Plain value bag of color adjustment amounts and auto levels and auto contrast switches.
 */
namespace GraphicsMillSamples.Handlers
{
   public struct ColorSettings
   {
      public float Brightness;
      public float Contrast;
      public float Hue;
      public float Saturation;
      public float Lightness;
      public bool AutoLevels;
      public bool AutoContrast;
   }
}
