namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A frame of a PSD file (AdvancedPsdReader): the merged image (frame 0) or a layer, with its
	/// name, place in the document, visibility and kind. Its pixels are the layer's own, of its
	/// size.
	/// </summary>
	public class AdvancedPsdFrame : Frame
	{
		internal PsdLayer _Layer;

		internal AdvancedPsdFrame()
		{
		}

		public PsdFrameType Type
		{
			get
			{
				return _Layer.Type;
			}
		}

		public string Name
		{
			get
			{
				return _Layer.Name;
			}
		}

		public bool Visible
		{
			get
			{
				return _Layer.Visible;
			}
		}

		public int Left
		{
			get
			{
				return _Layer.Left;
			}
		}

		public int Top
		{
			get
			{
				return _Layer.Top;
			}
		}
	}
}
