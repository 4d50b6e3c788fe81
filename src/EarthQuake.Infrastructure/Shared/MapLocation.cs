namespace EarthQuake.Shared
{
    /// <summary>
    /// A point on the map.
    /// </summary>
    public class MapLocation
    {
        public double Latitude { get; set; }

        public double Longitude { get; set; }
    }
}
