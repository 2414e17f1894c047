namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A text layer of a PSD file: its text and the settings of its first paragraph and first
	/// character run. Indents and spacing are in points; TextBox is in document pixels.
	/// </summary>
	public sealed class AdvancedPsdTextFrame : AdvancedPsdFrame
	{
		internal AdvancedPsdTextFrame()
		{
		}

		public string Text
		{
			get
			{
				return _Layer.Text;
			}
		}

		public Drawing.Font Font
		{
			get
			{
				return _Layer.Font;
			}
		}

		public Color Color
		{
			get
			{
				return _Layer.Color;
			}
		}

		public PsdTextJustification Justification
		{
			get
			{
				return _Layer.Justification;
			}
		}

		public float FirstLineIndent
		{
			get
			{
				return _Layer.FirstLineIndent;
			}
		}

		public float LeftIndent
		{
			get
			{
				return _Layer.LeftIndent;
			}
		}

		public float RightIndent
		{
			get
			{
				return _Layer.RightIndent;
			}
		}

		public float SpaceBeforeParagraph
		{
			get
			{
				return _Layer.SpaceBeforeParagraph;
			}
		}

		public float SpaceAfterParagraph
		{
			get
			{
				return _Layer.SpaceAfterParagraph;
			}
		}

		public System.Drawing.RectangleF TextBox
		{
			get
			{
				return _Layer.TextBox;
			}
		}
	}
}
