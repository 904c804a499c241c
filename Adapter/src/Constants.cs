/*
 * Holds the XML namespace that SeriesValue's data contract serializes under.
 */
namespace Adapter
{
    public static class Constants
    {   
        public const string NAMESPACE = "http://modelling.example/refhschema/2.0";
    }
}
