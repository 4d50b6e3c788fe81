// Stand-in for the Bing Maps WPF control's Location and map modes (Microsoft.Maps.MapControl.WPF).
namespace Microsoft.Maps.MapControl.WPF
{
    public class Location
    {
        public double Latitude { get; set; }

        public double Longitude { get; set; }
    }

    public abstract class MapMode
    {
    }

    public class AerialMode : MapMode
    {
        public AerialMode(bool labels)
        {
            Labels = labels;
        }

        public bool Labels { get; private set; }
    }

    public class RoadMode : MapMode
    {
    }
}
