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
			if (m_blnAuto)
				return new Levels { Auto = true }.Apply(source, progress);
			byte[] table = new byte[256];
			for (int i = 0; i < 256; i++)
			{
				double value = (i - 127.5) * (1.0 + m_fltAmount) + 127.5;
				table[i] = (byte)Math.Max(0, Math.Min(255, Math.Round(value)));
			}
			return ApplyLookupTable(source, table, progress);
		}
	}
}
