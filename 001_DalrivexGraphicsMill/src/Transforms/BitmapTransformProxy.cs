using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Where a transform keeps its engine object. The transforms here do their work in managed code
	/// and have none, so _Transform is IntPtr.Zero.
	/// </summary>
	internal class BitmapTransformProxy
	{
		internal IntPtr _Transform
		{
			get
			{
				return IntPtr.Zero;
			}
		}
	}
}
