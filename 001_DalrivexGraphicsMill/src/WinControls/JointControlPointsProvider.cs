/*
 * Joins the points of its providers in the order the providers were given, asking each one on
 * every call so the result follows their current state. RemoveProvider drops only the first
 * matching entry.
 */
using System.Collections.Generic;
using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The handles of several providers together.
	/// </summary>
	public class JointControlPointsProvider : IControlPointsProvider
	{
		private readonly List<IControlPointsProvider> m_pProviders;

		public JointControlPointsProvider(params IControlPointsProvider[] providers)
		{
			m_pProviders = new List<IControlPointsProvider>(providers);
		}

		public void RemoveProvider(IControlPointsProvider provider)
		{
			m_pProviders.Remove(provider);
		}

		public PointF[] GetControlPoints()
		{
			List<PointF> points = new List<PointF>();
			foreach (IControlPointsProvider provider in m_pProviders)
				points.AddRange(provider.GetControlPoints());
			return points.ToArray();
		}
	}
}
