using System.Collections.Generic;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A step of a pipeline: a reader that gives the image, a transform that changes it, or a
	/// writer that takes it. Steps are joined with + and run with Pipeline.Run.
	/// </summary>
	public abstract class PipelineElement : System.IDisposable
	{
		/// <summary>
		/// Gives the image that this step hands on, from the image of the step before it (null for
		/// the first step).
		/// </summary>
		internal abstract Bitmap Process(Bitmap input);

		public virtual void Dispose()
		{
		}

		public static PipelineElement operator +(PipelineElement first, PipelineElement second)
		{
			return new Pipeline(first, second);
		}

		public static PipelineElement operator +(PipelineElement first, Transforms.BitmapTransform second)
		{
			return new Pipeline(first, new TransformElement(second));
		}

		public static implicit operator PipelineElement(Bitmap bitmap)
		{
			return new BitmapElement(bitmap);
		}

		private sealed class BitmapElement : PipelineElement
		{
			private readonly Bitmap m_pBitmap;

			internal BitmapElement(Bitmap bitmap)
			{
				m_pBitmap = bitmap;
			}

			internal override Bitmap Process(Bitmap input)
			{
				return m_pBitmap.Clone();
			}
		}

		private sealed class TransformElement : PipelineElement
		{
			private readonly Transforms.BitmapTransform m_pTransform;

			internal TransformElement(Transforms.BitmapTransform transform)
			{
				m_pTransform = transform;
			}

			internal override Bitmap Process(Bitmap input)
			{
				return m_pTransform.ApplyTo(input);
			}
		}
	}

	/// <summary>
	/// Steps joined with +: each takes the image that the one before it gave.
	/// </summary>
	public class Pipeline : PipelineElement
	{
		private readonly List<PipelineElement> m_pElements = new List<PipelineElement>();

		internal Pipeline(PipelineElement first, PipelineElement second)
		{
			m_pElements.Add(first);
			m_pElements.Add(second);
		}

		internal override Bitmap Process(Bitmap input)
		{
			Bitmap current = input;
			foreach (PipelineElement element in m_pElements)
			{
				Bitmap next = element.Process(current);
				if (current != null && current != input && !ReferenceEquals(next, current))
					current.Dispose();
				current = next;
			}
			return current;
		}

		public override void Dispose()
		{
			foreach (PipelineElement element in m_pElements)
				element.Dispose();
		}

		/// <summary>
		/// Runs the steps from the reader to the last writer.
		/// </summary>
		public static void Run(PipelineElement pipeline)
		{
			Bitmap result = pipeline.Process(null);
			if (result != null)
				result.Dispose();
		}
	}
}
