Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports System.ComponentModel.Composition.Primitives
Imports Microsoft.Practices.Prism.MefExtensions
Imports Microsoft.Practices.Prism.Modularity
Imports Microsoft.Practices.Prism.Regions

''' <summary>
''' Shell Creation Class
''' </summary>
Public Class Bootstrapper
    Inherits MefBootstrapper

    ''' <summary>
    '''   Creates the shell or main window of the application.
    ''' </summary>
    ''' <returns>The shell of the application.</returns>
    ''' <remarks>
    '''   If the returned instance is a DependencyObject, the
    '''   Bootstrapper will attach the default RegionManager of
    '''   the application in its RegionManager.RegionManagerProperty attached property
    '''   in order to be able to add regions by using the RegionManagerAttachedBehavior.
    '''   If the Shell is a Window instance, it will be set as the
    '''   Application.MainWindow of the current application. This class overrides this
    '''   method to provide the application Shell.
    ''' </remarks>
    Protected Overrides Function CreateShell() As System.Windows.DependencyObject
        ' Composing the Shell also satisfies its ViewModel import, so a ShellViewModel is
        ' created here too.
        Return Container.GetExportedValue(Of Views.Shell)()

    End Function

    Protected Overrides Sub InitializeShell()
        MyBase.InitializeShell()
        ' The cast throws if the shell is not a Window. Setting MainWindow matters because
        ' OnMainWindowClose ends the application when this window closes.
        Application.Current.MainWindow = CType(Me.Shell, System.Windows.Window)
        Application.Current.MainWindow.Show()

    End Sub

    Protected Overrides Sub ConfigureAggregateCatalog()
        MyBase.ConfigureAggregateCatalog()

        ' Exports are found only in assemblies added here. A module type in any other assembly
        ' cannot be composed.
        Me.AggregateCatalog.Catalogs.Add(New AssemblyCatalog(GetType(Bootstrapper).Assembly))
        Me.AggregateCatalog.Catalogs.Add(New AssemblyCatalog(GetType(StatusModule.StatusModule).Assembly))
        Me.AggregateCatalog.Catalogs.Add(New AssemblyCatalog(GetType(MapModule.MapModule).Assembly))
        Me.AggregateCatalog.Catalogs.Add(New AssemblyCatalog(GetType(ToolBarModule.ToolBarModule).Assembly))

    End Sub


    Protected Overrides Function CreateModuleCatalog() As IModuleCatalog
        ' The module list is read from the application configuration file, not discovered from
        ' the catalogs above.
        Return New ConfigurationModuleCatalog()
    End Function

    Protected Overrides Sub ConfigureContainer()
        MyBase.ConfigureContainer()


    End Sub

    Protected Overrides Function ConfigureRegionAdapterMappings() As RegionAdapterMappings

        ' The base mappings are returned unchanged, so only the standard region adapters
        ' apply.
        Return MyBase.ConfigureRegionAdapterMappings()

    End Function

    Protected Overrides Function ConfigureDefaultRegionBehaviors() As IRegionBehaviorFactory

        ' The base behaviours are returned unchanged.
        Return MyBase.ConfigureDefaultRegionBehaviors()
    End Function


End Class
