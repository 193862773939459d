// Stand-in for the vendor's FVDATASLib: the point, movement and rectangle objects that the
// controls take as arguments.
namespace FVDATASLib
{
    public class FvPoint
    {
        public double x { get; set; }

        public double y { get; set; }
    }

    public class FvMovement
    {
        public double x { get; set; }

        public double y { get; set; }
    }

    public class FvRectangle
    {
        public int xs { get; set; }

        public int ys { get; set; }

        public int xe { get; set; }

        public int ye { get; set; }
    }
}
