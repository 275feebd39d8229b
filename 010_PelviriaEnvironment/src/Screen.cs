/*
 * Plain settable holder for one monitor's size, colour depth and scaling factor.
 */
namespace Pelviria.Environment
{
    public class Screen : IScreen
    {
        public int Width { get; set; }
        public int Height { get; set; }
        public int ColourDepth { get; set; }
        public decimal ScreenScalingFactor { get; set; }
    }
}
