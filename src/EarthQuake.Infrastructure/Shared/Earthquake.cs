namespace EarthQuake.Shared
{
    using System;

    /// <summary>
    /// One earthquake event. Two quakes are equal when their ids are equal, so that a collection can
    /// tell a quake it already holds.
    /// </summary>
    public class Earthquake
    {
        public Earthquake(string id)
        {
            Id = id;
        }

        public string Id { get; private set; }

        public string Title { get; set; }

        public double Magnitude { get; set; }

        public double Latitude { get; set; }

        public double Longitude { get; set; }

        public string LinkURL { get; set; }

        public DateTime EventDateTime { get; set; }

        public string Source { get; set; }

        public override bool Equals(object obj)
        {
            var other = obj as Earthquake;
            return other != null && other.Id == Id;
        }

        public override int GetHashCode()
        {
            return Id == null ? 0 : Id.GetHashCode();
        }
    }
}
