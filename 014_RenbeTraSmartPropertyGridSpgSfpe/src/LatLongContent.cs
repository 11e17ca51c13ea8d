/*
 * Flag values choosing latitude, longitude or both; both is 1 | 2 = 3.
 */
using System;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
    [Flags]
    public enum LatLongContent
    {
        Latitude = 1,
        Longitude = 2,
        LatitudeAndLongitude = 3,
        LatitudeOnly = Latitude,
        LongitudeOnly = Longitude,
    }
}
