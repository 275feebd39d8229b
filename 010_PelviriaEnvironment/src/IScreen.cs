/*
 * Per-monitor description: pixel size, bits per pixel and scaling factor.
 */
namespace Pelviria.Environment
{
    public interface IScreen
    {
        int Width { get; set; }
        int Height { get; set; }
        int ColourDepth { get; set; }
        decimal ScreenScalingFactor { get; set; }
    }
}
