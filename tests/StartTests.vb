Imports System.IO
Imports System.Xml.Linq
Imports Xunit

Public Class StartTests
    Private Shared ReadOnly XamlClass As XName = XName.Get("Class", "http://schemas.microsoft.com/winfx/2006/xaml")

    ' Silverlight runs nowhere here, so this reads the sources: App.xaml joins the class in
    ' App.xaml.vb, whose Startup handler shows the page that MainPage.xaml names.
    <Fact>
    Public Sub AppStartupShowsMainPage()
        Dim src As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src")
        Dim app As XElement = XElement.Load(Path.Combine(src, "App.xaml"))
        Dim code As String = File.ReadAllText(Path.Combine(src, "App.xaml.vb"))
        Assert.Matches("Partial Public Class " & app.Attribute(XamlClass).Value & "\s", code)
        Assert.Matches("Sub " & app.Attribute("Startup").Value & "\(.*\)\s+Me\.RootVisual = New MainPage\(\)", code)
        Assert.Equal("MainPage", XElement.Load(Path.Combine(src, "MainPage.xaml")).Attribute(XamlClass).Value)
    End Sub
End Class
