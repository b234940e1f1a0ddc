/*
 * Sealed internal Keyboard subtype that declares no members of its own.
 */
namespace Wisej.Hybrid.Shared
{
	internal sealed class EmailKeyboard : Keyboard
	{
	}
}
