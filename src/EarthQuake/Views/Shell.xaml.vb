' The main window, exported to MEF so the bootstrapper can resolve it as the shell.
Imports System.ComponentModel.Composition
Imports EarthQuake.ViewModels

Namespace Views

    ''' <summary>
    ''' Interaction logic for Shell.xaml
    ''' </summary>
    <Export>
    Partial Public Class Shell
        Inherits System.Windows.Window

        <ImportingConstructor>
        Public Sub New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' MEF sets this import after construction, making the view model the window's binding
        ''' source.
        ''' </summary>
        <Import>
        Private WriteOnly Property ViewModel As ShellViewModel
            Set(value As ShellViewModel)
                DataContext = value
            End Set
        End Property

    End Class
End Namespace
