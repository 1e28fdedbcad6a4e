' Stand-in for the WCF service Service1 that the page's client calls; the real service is not in
' this repository. It serves GetContacts on basicHttpBinding and reads the contacts from a data
' file on each call.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports AdventureWorks.ServiceReference1

<ServiceContract(Namespace:="http://adventureworks.com")>
Public Interface Service1
    <OperationContract()>
    Function GetContacts() As List(Of ContactRecord)
End Interface

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class ContactService
    Implements Service1

    Private ReadOnly mDataFile As String

    Public Sub New(ByVal dataFile As String)
        mDataFile = dataFile
    End Sub

    Public Function GetContacts() As List(Of ContactRecord) Implements Service1.GetContacts
        Using stream As FileStream = File.OpenRead(mDataFile)
            Return CType(New DataContractSerializer(GetType(List(Of ContactRecord))).ReadObject(stream), List(Of ContactRecord))
        End Using
    End Function
End Class

Public Module Service1Host
    ' Usage: Service1.exe [address [data file]]. The address defaults to the client configuration's
    ' endpoint, the data file to Contacts.xml beside the program.
    Public Sub Main(ByVal args() As String)
        Dim address As String = If(args.Length > 0, args(0), New Service1Client().Endpoint.Address.Uri.ToString())
        Dim dataFile As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Contacts.xml"))
        Open(address, dataFile)
        Console.WriteLine("Service1 listening at " & address & ", contacts from " & dataFile)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Open(ByVal address As String, ByVal dataFile As String) As ServiceHost
        Dim host As New ServiceHost(New ContactService(dataFile), New Uri(address))
        host.AddServiceEndpoint(GetType(Service1), New BasicHttpBinding(), "")
        host.Open()
        Return host
    End Function
End Module
