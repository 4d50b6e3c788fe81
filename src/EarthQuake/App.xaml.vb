'''<summary>
'''Interaction logic for App.xaml
'''</summary>
Public Partial Class Application
    Inherits System.Windows.Application

    '''<summary>
    '''Handle any unhandled exceptions
    '''</summary>
    Private Shared Sub AppDomainUnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        'Handle the exception
        HandleException(TryCast(e.ExceptionObject, System.Exception))
    End Sub

    '''<summary>
    ''' raises the startup event and subscribes to the unhandled domain exception event.
    '''</summary>
    '''<param name="e"></param>
    Protected Overrides Sub OnStartup(e As System.Windows.StartupEventArgs)
        ' The base call raises the Startup event before the handler and bootstrapper below are
        ' set up.
        MyBase.OnStartup(e)

        'Subscribe to the unhandled exception event
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf AppDomainUnhandledException

        'Shutdown the Application when the main window closes
        Me.ShutdownMode = System.Windows.ShutdownMode.OnMainWindowClose

        'Create the Bootstrapper and run it
        Try
            ' Any exception while composing or showing the shell lands in the Catch below and
            ' closes the application.
            Dim bootstrapper As New Bootstrapper()
            bootstrapper.Run()
        Catch ex As Exception
            'Handle the exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Time to panic
    ''' </summary>
    ''' <param name="ex"></param>
    Public Shared Sub HandleException(ex As Exception)
        ' TryCast yields Nothing when the thrown object is not a System.Exception, so such
        ' errors skip the shutdown.
        If ex Is Nothing Then
            Exit Sub
        End If
        ' Every non-null exception ends the application; nothing is logged or shown first.
        Current.Shutdown()
    End Sub

    Friend ReadOnly Property Info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <DebuggerHidden>
        Get
            ' A new AssemblyInfo is built on every read.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
