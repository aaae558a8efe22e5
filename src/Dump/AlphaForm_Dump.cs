/*
 * Declares an internal class with no members or behaviour.
 */
namespace Crosshair.Dump
{
	internal class AlphaForm_Dump
	{
	}
}
