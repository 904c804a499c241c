namespace Adapter
{
    /// <summary>
    /// Represent the Adapter tools' view of an output series, not to be confused with <see cref="FlowType"/>
    /// </summary>
    public enum ModelResultsType
    {
        /// <summary>
        /// e.g. qrUF
        /// </summary>
        Urbanised,
        
        /// <summary>
        /// e.g. qrUC
        /// </summary>
        AsRural
    }
}
