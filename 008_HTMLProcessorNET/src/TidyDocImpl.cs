using System;
using System.IO;

namespace HTMLProcessorNET
{
    /// <summary>
    /// A document being processed; localize.tidy_out writes its messages to MessageOutput.
    /// </summary>
    public class TidyDocImpl
    {
        private TextWriter messageOutput = Console.Error;

        public TextWriter MessageOutput
        {
            get
            {
                return messageOutput;
            }
            set
            {
                messageOutput = value;
            }
        }
    }
}
