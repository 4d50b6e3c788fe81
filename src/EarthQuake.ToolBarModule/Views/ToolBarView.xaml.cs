namespace EarthQuake.ToolBarModule.Views
{
    using System.ComponentModel.Composition;
    using System.Windows.Controls;

    using EarthQuake.ToolBarModule.ViewModels;

    /// <summary>
    /// Interaction logic for ToolBarView.xaml
    /// </summary>
    [Export]
    public partial class ToolBarView : UserControl
    {
        [ImportingConstructor]
        public ToolBarView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// MEF sets this after the constructor runs, and the view model becomes the DataContext.
        /// </summary>
        [Import]
        private ToolBarViewModel ViewModel
        {
            set { DataContext = value; }
        }
    }
}
