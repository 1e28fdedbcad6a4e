Partial Public Class App
    Inherits System.Windows.Application
    ''' <summary>
    ''' Loads the markup-defined resources and events for this partial class.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Wired by name from App.xaml's Startup attribute, with no Handles clause.
    ''' </summary>
    Private Sub Application_Startup(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs)
        Me.RootVisual = New MainPage()
    End Sub
End Class
