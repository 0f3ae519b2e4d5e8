namespace HTMLProcessorNET
{
    /// <summary>
    /// Identifies an attribute; AttrVersion records one with the HTML versions that allow it.
    /// </summary>
    public enum TidyAttrId
    {
        Unknown
    }
}
