using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Stretches (Amount above 0) or flattens (below 0) every colour channel around its middle
	/// value: v' = (v - 127.5) * (1 + Amount) + 127.5. Amount 0 leaves the image as it is, -1
	/// makes it flat grey.
	/// </summary>
	public partial class Contrast : BitmapTransform
	{
		private float m_fltAmount;

		public Contrast()
		{
		}

		public Contrast(float amount)
		{
			Amount = amount;
		}

		public float Amount
		{
			get
			{
				return m_fltAmount;
			}
			set
			{
				if (value < -1f)
					throw new ArgumentOutOfRangeException("value");
				m_fltAmount = value;
			}
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			double middle = 127.5, factor = 1.0 + m_fltAmount;
			if (m_blnAuto)
			{
				int darkest = 255, brightest = 0;
				foreach (int pixel in GetPixels(source))
					for (int c = 0; c < 3; c++)
					{
						darkest = Math.Min(darkest, (pixel >> (8 * c)) & 0xFF);
						brightest = Math.Max(brightest, (pixel >> (8 * c)) & 0xFF);
					}
				middle = brightest > darkest ? (darkest + brightest) / 2.0 : 127.5;
				factor = brightest > darkest ? 255.0 / (brightest - darkest) : 1.0;
			}
			byte[] table = new byte[256];
			for (int i = 0; i < 256; i++)
			{
				double value = (i - middle) * factor + 127.5;
				table[i] = (byte)Math.Max(0, Math.Min(255, Math.Round(value)));
			}
			return ApplyLookupTable(source, table, progress);
		}
	}
}
