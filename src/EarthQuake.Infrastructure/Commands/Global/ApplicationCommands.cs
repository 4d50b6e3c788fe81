namespace EarthQuake.Infrastructure.Commands.Global
{
    using Microsoft.Practices.Prism.Commands;

    /// <summary>
    /// Commands that any module can run or register with.
    /// </summary>
    public static class ApplicationCommands
    {
        /// <summary>
        /// Runs every exit command registered with it.
        /// </summary>
        public static readonly CompositeCommand ExitApplicationCommand = new CompositeCommand();
    }
}
