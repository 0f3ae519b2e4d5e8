using System;

namespace HTMLProcessorNET
{
    public class localize
    {
        /// <summary>
        /// Writes msg to doc's message output.
        /// </summary>
        public static void tidy_out(TidyDocImpl doc, String msg)
        {
            doc.MessageOutput.Write(msg);
        }
    }
}
