// Stand-in for Prism 4's commands (Microsoft.Practices.Prism.Commands): a command runs its delegates,
// and a composite command runs every command registered with it.
namespace Microsoft.Practices.Prism.Commands
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows.Input;

    public class DelegateCommand<T> : ICommand
    {
        private readonly Action<T> _executeMethod;
        private readonly Func<T, bool> _canExecuteMethod;

        public DelegateCommand(Action<T> executeMethod, Func<T, bool> canExecuteMethod)
        {
            _executeMethod = executeMethod;
            _canExecuteMethod = canExecuteMethod;
        }

        // The delegates decide on each call, so there is no change to announce.
        public event EventHandler CanExecuteChanged { add { } remove { } }

        public bool CanExecute(object parameter)
        {
            return _canExecuteMethod((T)parameter);
        }

        public void Execute(object parameter)
        {
            _executeMethod((T)parameter);
        }
    }

    public class DelegateCommand : DelegateCommand<object>
    {
        public DelegateCommand(Action executeMethod, Func<bool> canExecuteMethod)
            : base(parameter => executeMethod(), parameter => canExecuteMethod())
        {
        }
    }

    public class CompositeCommand : ICommand
    {
        private readonly List<ICommand> _registeredCommands = new List<ICommand>();

        public event EventHandler CanExecuteChanged;

        public void RegisterCommand(ICommand command)
        {
            lock (_registeredCommands)
                _registeredCommands.Add(command);
            var handler = CanExecuteChanged;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        /// <summary>True when at least one command is registered and every one of them can execute.</summary>
        public bool CanExecute(object parameter)
        {
            var commands = Registered();
            return commands.Length > 0 && commands.All(command => command.CanExecute(parameter));
        }

        public void Execute(object parameter)
        {
            foreach (var command in Registered())
                command.Execute(parameter);
        }

        private ICommand[] Registered()
        {
            lock (_registeredCommands)
                return _registeredCommands.ToArray();
        }
    }
}
