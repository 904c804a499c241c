/*
 * Holds runoff series from routing. ForUrban stores the four lists it receives, and ForRural keeps
 * the rural runoff and pairs it with an all-zero urban series of the same length.
 */
using System.Collections.Generic;
using Adapter.extensions;

namespace Adapter
{
    public class RoutingModelOutputs
    {
        public List<double> UrbanRunoff { get; private set; }
        public List<double> RuralRunoff { get; private set; }
        public List<double> PerviousRunoffForBaseflow { get; private set; } = new List<double>();
        public List<double> DepressionOverflowRunoffForBaseflow { get; private set; } = new List<double>();

        public static RoutingModelOutputs ForUrban(List<double> urban, List<double> rural, 
            List<double> pervious, List<double> depressionOverflow) =>
            new RoutingModelOutputs
            {
                UrbanRunoff = urban,
                RuralRunoff = rural,
                PerviousRunoffForBaseflow = pervious,
                DepressionOverflowRunoffForBaseflow = depressionOverflow
            };
        /// <summary>
        /// The two baseflow lists keep their empty initializers here, and ruralRunoff must be
        /// non-null since its Count sizes UrbanRunoff.
        /// </summary>
        public static RoutingModelOutputs ForRural(List<double> ruralRunoff) =>
            new RoutingModelOutputs
            {
                RuralRunoff = ruralRunoff,
                UrbanRunoff = new List<double>(ruralRunoff.Count).Zeroed()
            };
    }
}
