/*
 * Bundles the per-step rainfall series produced by a loss model, built only through two factory
 * methods because the constructor is private. ForWaterBalance takes every split of net rain plus
 * the leftover depression storage, while For22Legacy takes only urban and rural net rain and fills
 * other series with zeros. The zero lists it creates are sized to the urban series' count.
 */
using System.Collections.Generic;
using Adapter.extensions;

namespace Adapter
{
    public class LossModelOutputs
    {
        public List<double> RuralNetRain { get; set; }
        public List <double> PerviousNetRain { get; set; } 
        public List<double> ImperviousNetRain { get; set; } 
        public List<double> DepressionOverflow { get; set; }
        public List<double> UrbanNetRain { get; set; }
        public List<double> SewerLoss { get; set; }
        
        public double RemainingDepressionStorage { get; private set; }
        
        private LossModelOutputs() {}
        /// <summary>
        /// urbanNetRain must be non-null because its Count sizes the SewerLoss zero list; the other
        /// lists are stored as given, not copied.
        /// </summary>
        public static LossModelOutputs ForWaterBalance(List<double> urbanNetRain, List<double> ruralNetRain, List<double> perviousNetRain, 
            List<double> imperviousNetRain, List<double> depressionOverflow, double remainingDepressionStorage) =>
            new LossModelOutputs
            {
                UrbanNetRain = urbanNetRain,
                RuralNetRain = ruralNetRain,
                ImperviousNetRain = imperviousNetRain, 
                PerviousNetRain = perviousNetRain,
                DepressionOverflow = depressionOverflow,
                RemainingDepressionStorage = remainingDepressionStorage,
                SewerLoss = new List<double>(urbanNetRain.Count).Zeroed()
            };
        
        /// <summary>
        /// ImperviousNetRain is not set here and stays null, and RemainingDepressionStorage stays
        /// 0.
        /// </summary>
        public static LossModelOutputs For22Legacy(List<double> urbanNetRain, List<double> ruralNetRain) =>
            new LossModelOutputs
            {
                UrbanNetRain = urbanNetRain,
                RuralNetRain = ruralNetRain,
                PerviousNetRain = new List<double>(urbanNetRain.Count).Zeroed(),
                SewerLoss = new List<double>(urbanNetRain.Count).Zeroed(),
                DepressionOverflow = new List<double>(urbanNetRain.Count).Zeroed(),
            };
        
        

    }
}
