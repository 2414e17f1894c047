using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// The red-eye work. A pixel of FaceRegion is red-eye red when its red channel reaches
	/// RedChannelThreshold (of 255) and red outweighs green and blue by Sensitivity or more:
	/// (r - max(g, b)) / r &gt;= Sensitivity. Smaller values capture more colours. Such pixels form
	/// 4-connected blobs. Semiautomatic takes the two largest blobs that are roughly round (sides
	/// within 1:2, at least half filled) and no larger than a quarter of the face each way; Manual
	/// takes the blob nearest to EyePoint, which is relative to the face region's corner, within an
	/// eighth of the face's larger side. The red of the taken pixels becomes the mean of their green
	/// and blue. Mask covers the face region: 1 for a taken pixel, 0 elsewhere, with the taken
	/// blobs in its coordinates.
	/// </summary>
	public partial class RedEyeRemoval
	{
		private float m_fltRedChannelThreshold = 0.35f;
		private float m_fltSensitivity = 0.6f;
		private RedEyeRemovalMode m_enuMode = RedEyeRemovalMode.Semiautomatic;
		private RedEyeMask m_pMask;

		internal float _RedChannelThreshold
		{
			get
			{
				return m_fltRedChannelThreshold;
			}
			set
			{
				m_fltRedChannelThreshold = value;
			}
		}

		internal float _Sensitivity
		{
			get
			{
				return m_fltSensitivity;
			}
			set
			{
				m_fltSensitivity = value;
			}
		}

		internal RedEyeRemovalMode _Mode
		{
			get
			{
				return m_enuMode;
			}
			set
			{
				m_enuMode = value;
			}
		}

		internal RedEyeMask _Mask
		{
			get
			{
				return m_pMask;
			}
		}

		public bool IsPixelFormatSupported(PixelFormat pixelFormat)
		{
			return pixelFormat == PixelFormat.Format24bppRgb || pixelFormat == PixelFormat.Format32bppRgb
				|| pixelFormat == PixelFormat.Format32bppArgb;
		}

		internal override unsafe System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			RectangleF faceRegion;
			PointF eyePoint;
			float threshold, sensitivity;
			RedEyeRemovalMode mode;
			Lock();
			try
			{
				faceRegion = m_objFaceRegion;
				eyePoint = m_objEyePoint;
				threshold = m_fltRedChannelThreshold * 255f;
				sensitivity = m_fltSensitivity;
				mode = m_enuMode;
			}
			finally
			{
				Unlock();
			}

			if (!IsPixelFormatSupported(Bitmap.FromGdiPixelFormat(source)))
				throw new Exception("The pixel format is not supported.");
			Rectangle face = Rectangle.Intersect(Rectangle.Round(faceRegion), new Rectangle(0, 0, source.Width, source.Height));
			if (face.Width <= 0 || face.Height <= 0)
				throw new Exception("The face region is empty or outside the bitmap.");

			System.Drawing.Bitmap result = Bitmap.CloneGdiBitmap(source);
			System.Drawing.Imaging.BitmapData data = result.LockBits(face, ImageLockMode.ReadWrite, result.PixelFormat);
			try
			{
				int bytesPerPixel = result.PixelFormat == System.Drawing.Imaging.PixelFormat.Format24bppRgb ? 3 : 4;
				bool[,] red = new bool[face.Width, face.Height];
				for (int y = 0; y < face.Height; y++)
				{
					byte* pixel = (byte*)data.Scan0 + y * data.Stride;
					for (int x = 0; x < face.Width; x++, pixel += bytesPerPixel)
					{
						int r = pixel[2];
						red[x, y] = r > 0 && r >= threshold && (r - Math.Max(pixel[1], pixel[0])) >= sensitivity * r;
					}
					progress(y + 1, face.Height);
				}

				List<List<Point>> blobs = FindBlobs(red);
				if (mode == RedEyeRemovalMode.Manual)
					blobs = NearestBlob(blobs, eyePoint, Math.Max(face.Width, face.Height) / 8f);
				else
					blobs = EyeBlobs(blobs, face.Width / 4, face.Height / 4);

				float[,] mask = new float[face.Width, face.Height];
				RedEyeBlob[] found = new RedEyeBlob[blobs.Count];
				for (int i = 0; i < blobs.Count; i++)
				{
					foreach (Point point in blobs[i])
					{
						byte* pixel = (byte*)data.Scan0 + point.Y * data.Stride + point.X * bytesPerPixel;
						pixel[2] = (byte)((pixel[0] + pixel[1]) / 2);
						mask[point.X, point.Y] = 1f;
					}
					Rectangle bounds = Bounds(blobs[i]);
					ImagingFramework.RedEyeRemovalTransform.Blob blob;
					blob.left = bounds.Left;
					blob.top = bounds.Top;
					blob.width = bounds.Width;
					blob.height = bounds.Height;
					found[i] = new RedEyeBlob(&blob);
				}

				Lock();
				try
				{
					m_pMask = new RedEyeMask(mask, found);
				}
				finally
				{
					Unlock();
				}
			}
			finally
			{
				result.UnlockBits(data);
			}
			return result;
		}

		/// <summary>
		/// The 4-connected groups of marked pixels.
		/// </summary>
		private static List<List<Point>> FindBlobs(bool[,] marked)
		{
			int width = marked.GetLength(0), height = marked.GetLength(1);
			bool[,] seen = new bool[width, height];
			List<List<Point>> blobs = new List<List<Point>>();
			Queue<Point> queue = new Queue<Point>();
			for (int y = 0; y < height; y++)
				for (int x = 0; x < width; x++)
				{
					if (!marked[x, y] || seen[x, y])
						continue;
					List<Point> blob = new List<Point>();
					seen[x, y] = true;
					queue.Enqueue(new Point(x, y));
					while (queue.Count > 0)
					{
						Point p = queue.Dequeue();
						blob.Add(p);
						foreach (Point n in new Point[] { new Point(p.X - 1, p.Y), new Point(p.X + 1, p.Y), new Point(p.X, p.Y - 1), new Point(p.X, p.Y + 1) })
						{
							if (n.X >= 0 && n.Y >= 0 && n.X < width && n.Y < height && marked[n.X, n.Y] && !seen[n.X, n.Y])
							{
								seen[n.X, n.Y] = true;
								queue.Enqueue(n);
							}
						}
					}
					blobs.Add(blob);
				}
			return blobs;
		}

		private static Rectangle Bounds(List<Point> blob)
		{
			int left = int.MaxValue, top = int.MaxValue, right = int.MinValue, bottom = int.MinValue;
			foreach (Point p in blob)
			{
				left = Math.Min(left, p.X);
				top = Math.Min(top, p.Y);
				right = Math.Max(right, p.X);
				bottom = Math.Max(bottom, p.Y);
			}
			return Rectangle.FromLTRB(left, top, right + 1, bottom + 1);
		}

		/// <summary>
		/// The two largest round blobs that fit within maxWidth by maxHeight.
		/// </summary>
		private static List<List<Point>> EyeBlobs(List<List<Point>> blobs, int maxWidth, int maxHeight)
		{
			List<List<Point>> eyes = blobs.FindAll(delegate(List<Point> blob)
			{
				Rectangle bounds = Bounds(blob);
				return bounds.Width <= maxWidth && bounds.Height <= maxHeight
					&& bounds.Width <= 2 * bounds.Height && bounds.Height <= 2 * bounds.Width
					&& 2 * blob.Count >= bounds.Width * bounds.Height;
			});
			eyes.Sort(delegate(List<Point> a, List<Point> b) { return b.Count.CompareTo(a.Count); });
			return eyes.GetRange(0, Math.Min(2, eyes.Count));
		}

		/// <summary>
		/// The blob whose bounds lie nearest to the point, if within the distance.
		/// </summary>
		private static List<List<Point>> NearestBlob(List<List<Point>> blobs, PointF point, float maxDistance)
		{
			List<List<Point>> nearest = new List<List<Point>>();
			float best = maxDistance;
			foreach (List<Point> blob in blobs)
			{
				Rectangle bounds = Bounds(blob);
				float dx = Math.Max(0f, Math.Max(bounds.Left - point.X, point.X - (bounds.Right - 1)));
				float dy = Math.Max(0f, Math.Max(bounds.Top - point.Y, point.Y - (bounds.Bottom - 1)));
				float distance = (float)Math.Sqrt(dx * dx + dy * dy);
				if (distance <= best)
				{
					best = distance;
					nearest.Clear();
					nearest.Add(blob);
				}
			}
			return nearest;
		}
	}
}
