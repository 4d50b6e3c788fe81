' Supplies the main window's title and an exit command that shuts the WPF application down. MEF
' builds each instance through the importing constructor, which creates the command and registers
' it with the global exit command so either can end the application.
Imports System.ComponentModel.Composition
Imports EarthQuake.Infrastructure
Imports EarthQuake.Infrastructure.Commands.[Global]
Imports Microsoft.Practices.Prism.Commands
Imports Microsoft.Practices.Prism.Events

Namespace ViewModels
''' <summary>
''' NonShared gives every import its own instance, and each new instance registers one more exit
''' command.
''' </summary>
<Export(GetType(ShellViewModel)), PartCreationPolicy(CreationPolicy.NonShared)> _
Public Class ShellViewModel
    Inherits ViewModelBase

#Region "Fields"

    Private ReadOnly _eventAggregator As IEventAggregator
    Private ReadOnly _exitCommand As DelegateCommand

#End Region

    Public ReadOnly Property Title As String
        Get
            Return "Earth Quake Command Centre"
        End Get
    End Property

    Public ReadOnly Property ExitCommand As DelegateCommand
        Get
            Return _exitCommand
        End Get
    End Property

    <ImportingConstructor>
     Public Sub New(ByVal eventAggregator As IEventAggregator)
        _eventAggregator = eventAggregator
        _exitCommand = New DelegateCommand(Sub() Application.Current.Shutdown(), Function() True)
        ' The can-execute delegate always returns True, so this registered command never disables
        ' the global exit command.
        ApplicationCommands.ExitApplicationCommand.RegisterCommand(ExitCommand)
    End Sub


End Class
End Namespace
