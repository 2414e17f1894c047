using System;
using System.ComponentModel;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The designer's description of a member, by the name of its text.
	/// </summary>
	[AttributeUsage(AttributeTargets.All)]
	internal sealed class SRDescriptionAttribute : DescriptionAttribute
	{
		public SRDescriptionAttribute(string description) : base(description)
		{
		}
	}
}
