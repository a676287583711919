/*
 * Reports whether any command-line argument, read once at class initialization, equals the given
 * string exactly and case-sensitively.
 */
using System;
namespace CYDEVIK
{
    internal static class Options
    {
        private static readonly string[] options = Environment.GetCommandLineArgs();

        public static bool Exists(string option)
        {
            int index = Array.IndexOf(Options.options, option);
            return 0 <= index;
        }
    }
}
