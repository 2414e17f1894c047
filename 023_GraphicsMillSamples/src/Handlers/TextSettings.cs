/*
 * Plain value bag of font family, size, style flags and color for text.
 */
using System.Drawing;

namespace GraphicsMillSamples.Handlers
{
   public struct TextSettings
   {
      public string FontFamily;
      public int FontSize;
      public bool IsBold;
      public bool IsItalic;
      public bool IsUnderlined;
      public Color Color;
   }
}
