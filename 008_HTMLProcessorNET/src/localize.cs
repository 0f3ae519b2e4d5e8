using System;

namespace HTMLProcessorNET
{
    public class localize
    {
        /// <summary>
        /// Writes nothing; both doc and msg are ignored, so callers get no output.
        /// </summary>
        public static void tidy_out(TidyDocImpl doc, String msg)
        {
        }
    }
}
