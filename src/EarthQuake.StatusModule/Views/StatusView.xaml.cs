namespace EarthQuake.StatusModule.Views
{
    using System.ComponentModel.Composition;
    using System.Windows.Controls;

    using EarthQuake.StatusModule.ViewModels;

    /// <summary>
    /// Interaction logic for StatusView.xaml
    /// </summary>
    [Export]
    public partial class StatusView : UserControl
    {
        [ImportingConstructor]
        public StatusView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// MEF sets this after the constructor runs, and the view model becomes the DataContext.
        /// </summary>
        [Import]
        private StatusViewModel ViewModel
        {
            set { DataContext = value; }
        }
    }
}
