/*
 * Stores a TidyAttrId together with a uint versions value, both set once by the constructor.
 */
namespace HTMLProcessorNET
{
    public class AttrVersion
    {
        private TidyAttrId attribute;
        private uint versions;

        public AttrVersion(TidyAttrId aAttribute, uint aVersions)
        {
            attribute = aAttribute;
            versions = aVersions;
        }
    }
}
