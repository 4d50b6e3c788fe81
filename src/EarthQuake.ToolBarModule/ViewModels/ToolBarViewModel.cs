namespace EarthQuake.ToolBarModule.ViewModels
{
    using System.ComponentModel.Composition;

    using Microsoft.Practices.Prism.Commands;
    using Microsoft.Practices.Prism.Events;

    using EarthQuake.Infrastructure;
    using EarthQuake.Infrastructure.Events.Composite;

    /// <summary>
    /// The tool bar's commands. Exit is the global ApplicationCommands.ExitApplicationCommand.
    /// </summary>
    [PartCreationPolicy(CreationPolicy.Shared)]
    [Export(typeof(ToolBarViewModel))]
    public class ToolBarViewModel : ViewModelBase
    {
        private readonly DelegateCommand _refreshCommand;

        [ImportingConstructor]
        public ToolBarViewModel(IEventAggregator eventAggregator)
        {
            // The map reloads its quakes on the payload "Refresh".
            _refreshCommand = new DelegateCommand(() => eventAggregator.GetEvent<RefreshEvent>().Publish("Refresh"), () => true);
        }

        public DelegateCommand RefreshCommand
        {
            get { return _refreshCommand; }
        }
    }
}
