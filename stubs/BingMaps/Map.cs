// Stand-in for the Bing Maps WPF control's Map (Microsoft.Maps.MapControl.WPF). The real control is a
// renderer of map tiles; this one draws no tiles and shows only its content.
namespace Microsoft.Maps.MapControl.WPF
{
    using System.Windows.Controls;

    public class Map : ContentControl
    {
    }
}
