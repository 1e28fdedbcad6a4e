Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Threading.Tasks
Imports AdventureWorks.ServiceReference1
Imports Xunit

' One class, so that the tests that use the configured address run one after another.
Public Class Service1ClientTests

    <Fact>
    Public Async Function LoadContactsFillsTheResultWithTheServicesContacts() As Task
        ' Two records with distinct values in every field, so a swapped order or a dropped field
        ' shows up in the comparison below.
        Dim contacts As New List(Of ContactRecord) From {
            New ContactRecord() With {.FirstName = "Ann", .LastName = "Baker", .EmailAddress = "ann@example.com", .Phone = "555-0101"},
            New ContactRecord() With {.FirstName = "Carl", .LastName = "Diaz", .EmailAddress = "carl@example.com", .Phone = "555-0102"}}
        ' The stub host reads this file with the same serializer type on each call, so what is
        ' written here is what GetContacts returns.
        Dim dataFile As String = Path.GetTempFileName()
        Using stream As FileStream = File.Create(dataFile)
            Call New DataContractSerializer(GetType(List(Of ContactRecord))).WriteObject(stream, contacts)
        End Using
        Dim client As New Service1Client()
        ' The host is opened on the default client's configured address, so the client reaches it
        ' with no setup; tests using that address must not overlap.
        Dim host As ServiceHost = Service1Host.Open(client.Endpoint.Address.Uri.ToString(), dataFile)
        Try
            ' The generated client reports completion through an event, so this makes it
            ' awaitable; the handler must be attached before GetContactsAsync.
            Dim completed As New TaskCompletionSource(Of GetContactsCompletedEventArgs)()
            AddHandler client.GetContactsCompleted, Sub(sender, e) completed.SetResult(e)
            client.GetContactsAsync()
            ' Result throws if the call failed, so a service error surfaces here.
            Dim result As List(Of ContactRecord) = (Await completed.Task).Result
            Assert.Equal(contacts.Count, result.Count)
            ' The fields are compared one by one and in order, not the records themselves.
            For i As Integer = 0 To contacts.Count - 1
                Assert.Equal(contacts(i).FirstName, result(i).FirstName)
                Assert.Equal(contacts(i).LastName, result(i).LastName)
                Assert.Equal(contacts(i).EmailAddress, result(i).EmailAddress)
                Assert.Equal(contacts(i).Phone, result(i).Phone)
            Next
        Finally
            ' Closing here frees the address for the next test even when an assertion fails.
            host.Close()
            File.Delete(dataFile)
        End Try
    End Function

    <Fact>
    Public Async Function LoadContactsWithNothingListeningSetsErrorAndResultThrows() As Task
        ' No host is opened, so the call fails and the failure arrives through the completed
        ' event.
        Dim client As New Service1Client()
        Dim completed As New TaskCompletionSource(Of GetContactsCompletedEventArgs)()
        AddHandler client.GetContactsCompleted, Sub(sender, e) completed.SetResult(e)
        client.GetContactsAsync()
        Dim failed As GetContactsCompletedEventArgs = Await completed.Task
        Assert.NotNull(failed.Error)
        ' Reading Result when Error is set throws, wrapping the stored error.
        Assert.Throws(Of Reflection.TargetInvocationException)(Function() failed.Result)
    End Function

    <Fact>
    Public Async Function OpenAsyncAndCloseAsyncOpenAndCloseTheClient() As Task
        Dim client As New Service1Client()
        Dim opened As New TaskCompletionSource(Of AsyncCompletedEventArgs)()
        Dim closed As New TaskCompletionSource(Of AsyncCompletedEventArgs)()
        AddHandler client.OpenCompleted, Sub(sender, e) opened.SetResult(e)
        AddHandler client.CloseCompleted, Sub(sender, e) closed.SetResult(e)
        ' Only the state changes are checked here, not a service call.
        client.OpenAsync()
        Assert.Null((Await opened.Task).Error)
        Assert.Equal(CommunicationState.Opened, client.State)
        client.CloseAsync()
        Assert.Null((Await closed.Task).Error)
        Assert.Equal(CommunicationState.Closed, client.State)
    End Function

    <Fact>
    Public Sub CookieContainerIsNothingAndCannotBeSetWithoutACookieContainerBinding()
        ' An explicit plain binding bypasses configuration and offers no cookie container, so the
        ' getter returns Nothing and the setter throws.
        Dim client As New Service1Client(New BasicHttpBinding(), New EndpointAddress("http://localhost/Service1.svc"))
        Assert.Null(client.CookieContainer)
        Assert.Throws(Of InvalidOperationException)(Sub() client.CookieContainer = New Net.CookieContainer())
    End Sub
End Class
