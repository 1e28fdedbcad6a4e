Imports System.Windows.Controls

Partial Public Class MainPage
    Inherits UserControl
    Public Sub New()
        ' One client serves every click.
        mService = New ServiceReference1.Service1Client()
        InitializeComponent()
    End Sub

    Private WithEvents mService As ServiceReference1.Service1Client ' WCF Service to Consume

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Each click starts another call; the reply arrives in mService_GetContactsCompleted,
        ' which fills the grid and then shows it, or shows the call's error.
        mService.GetContactsAsync()
    End Sub

    Private Sub mService_GetContactsCompleted(ByVal sender As Object, ByVal e As ServiceReference1.GetContactsCompletedEventArgs) Handles mService.GetContactsCompleted
        If e.Error IsNot Nothing Then
            Windows.MessageBox.Show(e.Error.Message)
            Return
        End If
        dataGrid1.ItemsSource = e.Result
        dataGrid1.Visibility = Windows.Visibility.Visible
    End Sub
End Class
