/*
 * Public model of the red-eye removal transform. RedEyeBlob holds a detected region's bounding
 * rectangle copied from a native blob. RedEyeMask pairs a per-pixel float mask with its blobs and
 * builds an 8-bit grayscale Bitmap from it on first request. RedEyeRemoval exposes its settings
 * and last mask through properties that lock around each access, owns its license object and
 * reaches the native transform through a proxy pointer.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using Dalrivex.GraphicsMill.Licensing;
using Dalrivex.GraphicsMill;

namespace Dalrivex.GraphicsMill.Transforms
{
	public class RedEyeBlob
	{
		private Rectangle m_objBoundingRectangle;

		/// <summary>
		/// The native blob's left, top, width and height are copied once, so the object keeps only
		/// a Rectangle, not the pointer.
		/// </summary>
		internal unsafe RedEyeBlob(ImagingFramework.RedEyeRemovalTransform.Blob* blob)
		{
			if (blob == null)
			{
				throw new ArgumentNullException("blob");
			}
			m_objBoundingRectangle = new Rectangle(blob->left, blob->top, blob->width, blob->height);
		}

		internal RedEyeBlob()
		{
		}

		public Rectangle BoundingRectangle
		{
			get
			{
				return m_objBoundingRectangle;
			}
		}

		public Point Center
		{
			get
			{
				// Integer division rounds the half sizes down: a rectangle at X 10 with width 5
				// gives 5 / 2 = 2, so the center X is 12.
				return new Point(m_objBoundingRectangle.Width / 2 + m_objBoundingRectangle.X,
								 m_objBoundingRectangle.Height / 2 + m_objBoundingRectangle.Y);
			}
		}
	}

	public class RedEyeMask
	{
		private int m_intWidth;
		private int m_intHeight;
		private float[,] m_pMask = null;

		private	RedEyeBlob[] m_pBlobs = null;

		private Bitmap m_pBinaryMask = null;

		internal RedEyeMask()
		{
		}

		/// <summary>
		/// The mask's first dimension is the width and its second the height, so elements are read
		/// as mask[x, y].
		/// </summary>
		internal RedEyeMask(float[,] mask, RedEyeBlob[] blobs)
		{
			m_intWidth = mask.GetLength(0);
			m_intHeight = mask.GetLength(1);
			m_pMask = mask;
			m_pBlobs = blobs;
		}

		public float[,] Mask
		{
			get
			{
				return m_pMask;
			}
		}

		public Bitmap BinaryMask
		{
			get
			{
				// Built once on first read and cached; later reads return the same Bitmap.
				if (m_pBinaryMask == null)
				{
					BuildBinaryMask();
				}

				return m_pBinaryMask;
			}
		}

		public int Width
		{
			get
			{
				return m_intWidth;
			}
		}

		public int Height
		{
			get
			{
				return m_intHeight;
			}
		}

		public RedEyeBlob[] Blobs
		{
			get
			{
				return m_pBlobs;
			}
		}

		unsafe private void BuildBinaryMask()
		{ 
			m_pBinaryMask = new Bitmap(m_intWidth, m_intHeight, PixelFormat.Format8bppGrayScale);
			BitmapData bd = m_pBinaryMask.LockBits();

			try
			{
				int stride = bd.Stride;

				for (int j = 0; j < m_intHeight; j++)
				{
					// Rows start Stride bytes apart, which can exceed the width, so each row
					// pointer is computed from Stride.
					byte* data = (byte*)(bd.Scan0.ToPointer()) + j * stride;               
									
					for (int i = 0; i < m_intWidth; i++)
					{
						// Mask values from 0 to 1 scale to 0 to 255, truncated toward zero: 0.5
						// gives 127.5 and then 127.
						data[i] = (byte)(uint)(m_pMask[i, j] * 255);
					}
				}
			}
			finally
			{
				// Unlocking in finally releases the bits even if the loop throws.
				m_pBinaryMask.UnlockBits(bd);
			}
		}
	}

	[LicenseProvider(typeof(Dalrivex.GraphicsMill.Licensing.AutoRedEyeLicenseProvider))]
	public partial class RedEyeRemoval : BitmapTransform
	{
		private RectangleF m_objFaceRegion = new RectangleF(0, 0, 0, 0);
		private PointF m_objEyePoint = new PointF(0f, 0f);

		private BitmapTransformProxy m_pProxy = new BitmapTransformProxy();

		/// <summary>
		/// Every instance creates its own license object with a null key and NonDefault source,
		/// which Dispose releases.
		/// </summary>
		private Dalrivex.GraphicsMill.Licensing.AutoRedEyeLicense m_pLicense = new Dalrivex.GraphicsMill.Licensing.AutoRedEyeLicense(null, Dalrivex.GraphicsMill.Licensing.LicenseKeySource.NonDefault);

		public float RedChannelThreshold
		{
			get
			{
				// Each public setting reads or writes its underscore member between Lock and
				// Unlock, with Unlock in finally.
				Lock();
				try
				{
					return _RedChannelThreshold;
				}
				finally
				{
					Unlock();
				}
			}
			set
			{
				Lock();
				try
				{
					_RedChannelThreshold = value;
				}
				finally
				{
					Unlock();
				}
			}
		}

		public RectangleF FaceRegion
		{
			get
			{
				Lock();
				try
				{
					return _FaceRegion;
				}
				finally
				{
					Unlock();
				}
			}
			set
			{
				Lock();
				try
				{
					_FaceRegion = value;
				}
				finally
				{
					Unlock();
				}
			}
		}
        
		public PointF EyePoint
		{
			get
			{
				Lock();
				try
				{
					return _EyePoint;
				}
				finally
				{
					Unlock();
				}
			}
			set
			{
				Lock();
				try
				{
					_EyePoint = value;
				}
				finally
				{
					Unlock();
				}
			}
		}

		public RedEyeRemovalMode Mode
		{
			get
			{
				Lock();
				try
				{
					return _Mode;
				}
				finally
				{
					Unlock();
				}
			}
			set
			{
				Lock();
				try
				{
					_Mode = value;
				}
				finally
				{
					Unlock();
				}
			}
		}

		public float Sensitivity
		{
			get
			{
				Lock();
				try
				{
					return _Sensitivity;
				}
				finally
				{
					Unlock();
				}
			}
			set
			{
				Lock();
				try
				{
					_Sensitivity = value;
				}
				finally
				{
					Unlock();
				}
			}
		}

		public RedEyeMask Mask
		{
			get
			{
				RedEyeMask mask = null;

				Lock();
				try
				{
					// Only the reference is taken under the lock; the caller gets the same
					// RedEyeMask object.
					mask = _Mask;
				}
				finally
				{
					Unlock();
				}

				return mask;
			}
		}

		protected internal unsafe override void Dispose(bool disposing)
		{
			// The license is disposed only when disposing is true; base.Dispose runs in every case
			// through finally.
			try
			{
				if (disposing && m_pLicense != null)
				{
					m_pLicense.Dispose();
				}
			}
			finally
			{
				base.Dispose (disposing);
			}
		}

		/// <summary>
		/// The underscore accessors read and write the fields directly, without Lock.
		/// </summary>
		internal RectangleF _FaceRegion
		{
			get
			{
				return m_objFaceRegion;
			}
			set
			{ 
				m_objFaceRegion = value;
			}
		}

		internal PointF _EyePoint
		{
			get
			{
				return m_objEyePoint;
			}
			set
			{
				m_objEyePoint = value;
			}
		}

		private unsafe ImagingFramework.RedEyeRemovalTransform*    CastedInternalTransform
		{
			// Reinterprets the proxy's transform handle as a pointer to the native red-eye removal
			// transform.
			get { return (ImagingFramework.RedEyeRemovalTransform*)m_pProxy._Transform.ToPointer(); }
		}
	}
}

namespace Dalrivex.GraphicsMill.Transforms
{
	public enum RedEyeRemovalMode
	{	
		Manual,
		Semiautomatic,

		/// <summary>
		/// Another name of Semiautomatic.
		/// </summary>
		Auto = Semiautomatic
	}
}
