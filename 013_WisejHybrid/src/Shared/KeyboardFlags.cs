using System;

namespace Wisej.Hybrid.Shared
{
    /// <summary>
    /// Values that represent suggestions flags for the keyboard.  This is a <see cref="FlagsAttribute"/>.
    /// </summary>
    [Flags]
    public enum KeyboardFlags
    {
        /// <summary>
        /// No flags.
        /// </summary>
        None = 0,

        /// <summary>
        /// Capitalizes the first letter of each sentence.
        /// </summary>
        CapitalizeSentence = 1 << 0,

        /// <summary>
        /// Helps the user catch typing errors.
        /// </summary>
        Spellcheck = 1 << 1,

        /// <summary>
        /// Gives the user suggestions of what to type.
        /// </summary>
        Suggestions = 1 << 2,

        /// <summary>
        /// Capitalizes every word.
        /// </summary>
        CapitalizeWord = 1 << 3,

        /// <summary>
        /// Capitalizes every character
        /// </summary>
        CapitalizeCharacter = 1 << 4,

        /// <summary>
        /// Forces users to enter lower case letters
        /// </summary>
        CapitalizeNone = 1 << 5,

        /// <summary>
        /// All flags. This is a combined mask.
        /// </summary>
        All = ~0
    }
}
