// Stand-in for the Bing Maps WPF control's Map, MapItemsControl and MapLayer
// (Microsoft.Maps.MapControl.WPF). The real control is a renderer of map tiles; this one draws no tiles:
// it holds the centre, zoom level and mode that it is given and shows its content.
namespace Microsoft.Maps.MapControl.WPF
{
    using System.Windows;
    using System.Windows.Controls;

    public class Map : ContentControl
    {
        public static readonly DependencyProperty CenterProperty =
            DependencyProperty.Register("Center", typeof(Location), typeof(Map));

        public static readonly DependencyProperty ZoomLevelProperty =
            DependencyProperty.Register("ZoomLevel", typeof(double), typeof(Map));

        public static readonly DependencyProperty ModeProperty =
            DependencyProperty.Register("Mode", typeof(MapMode), typeof(Map));

        public Location Center
        {
            get { return (Location)GetValue(CenterProperty); }
            set { SetValue(CenterProperty, value); }
        }

        public double ZoomLevel
        {
            get { return (double)GetValue(ZoomLevelProperty); }
            set { SetValue(ZoomLevelProperty, value); }
        }

        public MapMode Mode
        {
            get { return (MapMode)GetValue(ModeProperty); }
            set { SetValue(ModeProperty, value); }
        }
    }

    /// <summary>Shows its items on the map; here, in a plain panel.</summary>
    public class MapItemsControl : ItemsControl
    {
    }

    public static class MapLayer
    {
        public static readonly DependencyProperty PositionProperty =
            DependencyProperty.RegisterAttached("Position", typeof(Location), typeof(MapLayer));

        public static Location GetPosition(DependencyObject element)
        {
            return (Location)element.GetValue(PositionProperty);
        }

        public static void SetPosition(DependencyObject element, Location value)
        {
            element.SetValue(PositionProperty, value);
        }
    }
}
