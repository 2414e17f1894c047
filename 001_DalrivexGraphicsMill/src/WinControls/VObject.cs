using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.Serialization;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Base of the vector objects that a layer holds. An object lies in its own coordinates and
	/// reaches the workspace through its Transform; it draws itself through a coordinate mapper.
	/// Serialisation keeps the name and the transform; subclasses add their own values.
	/// </summary>
	[Serializable]
	public abstract class VObject : IVObject, ISerializable
	{
		private string m_strName = "";
		private Matrix m_pTransform = new Matrix();
		private IDesigner m_pDesigner;
		private GenericControlPointsProvider m_pGenericControlPointsProvider;
		private JointControlPointsProvider m_pJointControlPointsProvider;

		/// <summary>
		/// Raised when the object's look or place changes.
		/// </summary>
		public event EventHandler Changed;

		protected VObject()
		{
			m_pGenericControlPointsProvider = new GenericControlPointsProvider(this);
			m_pJointControlPointsProvider = new JointControlPointsProvider(m_pGenericControlPointsProvider);
		}

		protected VObject(SerializationInfo info, StreamingContext context) : this()
		{
			m_strName = info.GetString("Name");
			float[] elements = (float[])info.GetValue("Transform", typeof(float[]));
			m_pTransform = new Matrix(elements[0], elements[1], elements[2], elements[3], elements[4], elements[5]);
		}

		public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("Name", m_strName);
			info.AddValue("Transform", Transform.Elements);
		}

		public string Name
		{
			get
			{
				return m_strName;
			}
			set
			{
				m_strName = value;
			}
		}

		/// <summary>
		/// From the object's coordinates to the workspace.
		/// </summary>
		public virtual Matrix Transform
		{
			get
			{
				return m_pTransform;
			}
			set
			{
				m_pTransform = value;
				OnChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// The designer that edits this object once it is selected.
		/// </summary>
		public virtual IDesigner Designer
		{
			get
			{
				if (m_pDesigner == null)
					m_pDesigner = new GenericVObjectEditDesigner(this);
				return m_pDesigner;
			}
		}

		/// <summary>
		/// The handles shown on the selected object: at first those of GenericControlPointsProvider.
		/// </summary>
		public JointControlPointsProvider JointControlPointsProvider
		{
			get
			{
				return m_pJointControlPointsProvider;
			}
		}

		public GenericControlPointsProvider GenericControlPointsProvider
		{
			get
			{
				return m_pGenericControlPointsProvider;
			}
		}

		/// <summary>
		/// Bounds in the object's own coordinates.
		/// </summary>
		public abstract RectangleF GetVObjectBounds();

		/// <summary>
		/// Bounds in the workspace.
		/// </summary>
		public virtual RectangleF GetTransformedVObjectBounds()
		{
			using (GraphicsPath path = new GraphicsPath())
			{
				path.AddRectangle(GetVObjectBounds());
				path.Transform(Transform);
				return path.GetBounds();
			}
		}

		/// <summary>
		/// Whether a workspace point, give or take precisionDelta, falls on the object.
		/// </summary>
		public abstract bool HitTest(PointF point, float precisionDelta);

		/// <summary>
		/// Draws the object; renderingRect is the area being drawn, in the coordinates of g.
		/// </summary>
		public abstract void Draw(Rectangle renderingRect, Graphics g, ICoordinateMapper coordinateMapper);

		protected virtual void OnChanged(EventArgs e)
		{
			if (Changed != null)
				Changed(this, e);
		}
	}
}
