namespace EarthQuake.Infrastructure
{
    using System;
    using System.Globalization;

    public static class UTCDateTimeHelper
    {
        private static readonly DateTime UnixEpoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

        /// <summary>
        /// Converts a time given as milliseconds since 1970-01-01 UTC to a UTC DateTime.
        /// </summary>
        public static DateTime UTCTimeConverter(string milliseconds)
        {
            return UnixEpoch.AddMilliseconds(double.Parse(milliseconds, CultureInfo.InvariantCulture));
        }
    }
}
