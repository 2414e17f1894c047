/*
 * Frame type for AVI encoding that adds a transition and an intermediate frame count to the base
 * frame. Each constructor resets these to null and 0, and disposes the base if that reset fails.
 * Public properties take the frame lock and delegate to unlocked internal properties, which hold
 * the validation.
 */
using System;

namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed class AviFrame : Frame
	{
		/// <summary>
		/// All three constructors follow this pattern: if a reset throws, succeeded stays false and
		/// the finally block disposes the base.
		/// </summary>
		internal AviFrame(FormatReader reader, int index) : base(reader, index) 
		{
			bool succeeded = false;
			try
			{
				_Transition = null;
				_IntermediateFrameCount = 0;
				
				succeeded = true;
			}
			finally
			{
				if(!succeeded) 
				{
					base.Dispose(false);
				}
			}
		}

		public AviFrame(Bitmap bitmap) : base(bitmap) 
		{
			bool succeeded = false;
			try
			{
				_Transition = null;
				_IntermediateFrameCount = 0;
				
				succeeded = true;
			}
			finally
			{
				if(!succeeded) 
				{
					base.Dispose(false);
				}
			}
		}

		public AviFrame() 
		{
			bool succeeded = false;
			try
			{
				_Transition = null;
				_IntermediateFrameCount = 0;
				
				succeeded = true;
			}
			finally
			{
				if(!succeeded) 
				{
					base.Dispose(false);
				}
			}
		}

		public int IntermediateFrameCount
		{
			get
			{
				Lock();
				try
				{
					return _IntermediateFrameCount;
				}
				finally
				{
					Unlock();
				}
			}
			// A negative value makes the inner setter throw, and the finally block still releases
			// the lock.
			set
			{
				Lock();
				try
				{
					_IntermediateFrameCount = value;
				}
				finally
				{
					Unlock();
				}
			}
		}

		public AviTransition Transition
		{
			get
			{
				AviTransition result = null;
				Lock();
				try
				{
					result = _Transition;
				}
				finally
				{
					Unlock();
				}
				return result;	
			}
			set
			{
				Lock();
				try
				{
					_Transition = value;
				}
				finally
				{
					Unlock();
				}
			}
		}

		internal int _IntermediateFrameCount
		{
			get
			{
				return m_intIntermediateFrameCount;
			}
			set
			{
				// Rejects negatives, so 0 is the smallest count accepted; for example, -1 raises
				// ArgumentOutOfRangeException.
				if(value < 0)
					throw new ArgumentOutOfRangeException("intermediateFrameCount");

				m_intIntermediateFrameCount = value;
			}
		}

		internal AviTransition _Transition
		{
			get
			{
				return m_pTransition;
			}
			set
			{
				m_pTransition = value;
			}
		}

		private AviTransition m_pTransition;
		private int m_intIntermediateFrameCount;
		
		/// <summary>
		/// Returns a new AviEncoderOptions, which sets its own AVI media format.
		/// </summary>
		protected 
		unsafe 	internal override IEncoderOptions CreateEmptyEncoderOptions() 
		{
			return new AviEncoderOptions();
		}
		
		/// <summary>
		/// Null options raise ArgumentNullException. Options of any other type fail the cast with
		/// InvalidCastException before the base import runs.
		/// </summary>
		protected 
		unsafe 	internal override void OnImportEncoderOptions(IEncoderOptions options)
		{
			if(options == null) 
				throw new ArgumentNullException("options");

			AviEncoderOptions aviEncoderOptions = (AviEncoderOptions)options;
			base.OnImportEncoderOptions(aviEncoderOptions);
		}
	}
}
