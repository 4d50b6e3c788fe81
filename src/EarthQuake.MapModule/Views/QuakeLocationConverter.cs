/*
 * Turns an Earthquake into a map Location taken from its latitude and longitude, for its pin. Any
 * other value, including null, gives null. Converting back always throws NotSupportedException.
 */
namespace EarthQuake.MapModule.Views
{
    using System;
    using System.Globalization;
    using System.Windows.Data;

    using Microsoft.Maps.MapControl.WPF;

    using EarthQuake.Shared;

    /// <summary>
    /// Gives the map position of a quake, for its pin.
    /// </summary>
    public class QuakeLocationConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            var quake = value as Earthquake;
            return quake == null ? null : new Location { Latitude = quake.Latitude, Longitude = quake.Longitude };
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
