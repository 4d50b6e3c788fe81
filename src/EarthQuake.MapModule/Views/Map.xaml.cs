/*
 * Exports a map user control to MEF; its view model arrives by property import and becomes the
 * DataContext its XAML bindings read.
 */
using System.ComponentModel.Composition;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using EarthQuake.MapModule.ViewModels;

namespace EarthQuake.MapModule.Views
{
    /// <summary>
    /// Interação lógica de Map.xaml
    /// </summary>
    [Export]
    public partial class MapView : UserControl
    {
        [ImportingConstructor]
        public MapView()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// MEF sets this write-only property after the constructor runs, so bindings resolve only
        /// then.
        /// </summary>
        [Import]
        EarthQuake.MapModule.ViewModels.MapViewModel ViewModel
        {
            set
            {
                this.DataContext = value;
            }
        }
    }
}
