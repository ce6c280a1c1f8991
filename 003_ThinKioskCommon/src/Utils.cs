using System;

namespace ThinKiosk.Common
{
    /// <summary>Helpers that the Init process and its dialogs call (006, 026).</summary>
    public static class Utils
    {
        /// <summary>A profile path or text with its %VARIABLES% expanded from the environment.</summary>
        public static string ExpandVariables(string text) =>
            string.IsNullOrEmpty(text) ? text : Environment.ExpandEnvironmentVariables(text);
    }
}
