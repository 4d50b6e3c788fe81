// Stand-in for the Bing Maps WPF control's LocationConverter (Microsoft.Maps.MapControl.WPF.Design):
// turns "latitude, longitude" into a Location.
namespace Microsoft.Maps.MapControl.WPF.Design
{
    using System;
    using System.ComponentModel;
    using System.Globalization;

    public class LocationConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var text = value as string;
            if (text == null)
                return base.ConvertFrom(context, culture, value);

            var parts = text.Split(',');
            if (parts.Length != 2)
                throw new FormatException("A location is written as \"latitude, longitude\": " + text);

            return new Location
            {
                Latitude = double.Parse(parts[0], NumberStyles.Float, CultureInfo.InvariantCulture),
                Longitude = double.Parse(parts[1], NumberStyles.Float, CultureInfo.InvariantCulture)
            };
        }
    }
}
