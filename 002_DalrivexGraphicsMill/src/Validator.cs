/*
 * Empty internal class whose private constructor blocks outside instantiation.
 */
namespace Dalrivex.GraphicsMill {
	internal class Validator {
		private Validator() {
		}
	}
}
