Imports System.Net
Imports Xunit
Imports RegConnector7.RegLicenses

''' <summary>
''' Runs the licence server stand-in, which always refuses, at the address of the setting
''' MVConnector_RegLicenses_Service for the tests of one class.
''' </summary>
Public Class LicenceServerFixture
    Implements IDisposable
    ''' <summary>
    ''' The port comes from the proxy's default Url, so the server listens exactly where Service
    ''' sends its requests.
    ''' </summary>
    Private ReadOnly Listener As HttpListener = LicenceServer.LicenceServer.Start(New Uri(New Service().Url).Port)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the listener makes GetContext in the server loop throw, so its background thread
        ' leaves the loop.
        Listener.Close()
    End Sub
End Class

Public Class WebServiceTests
    Inherits Host
    Implements IClassFixture(Of LicenceServerFixture)

    <Fact>
    Public Sub IsRegisteredRaisesOnVerify()
        oConnect.IsRegistered("MyApp", "some info")
        Assert.Equal({"OnVerify False"}, Raised)
    End Sub

    <Fact>
    Public Sub ActivateRaisesOnActivate()
        oConnect.Activate("alice", "secret", "MyApp", "some info")
        Assert.Equal({"OnActivate False"}, Raised)
    End Sub

    <Fact>
    Public Sub DeactivateRaisesOnDeactivate()
        oConnect.Deactivate("alice", "secret", "MyApp", "0123456789abcdef0123456789abcdef")
        Assert.Equal({"OnDeactivate False"}, Raised)
    End Sub

    <Fact>
    Public Sub ValidateUserRaisesOnValidate()
        oConnect.ValidateUser("alice", "secret")
        Assert.Equal({"OnValidate False"}, Raised)
    End Sub

    <Fact>
    Public Sub GetRemainingLicensesReturnsTheCount()
        Assert.Equal(0, oConnect.GetRemainingLicenses("alice", "MyApp"))
        Assert.Empty(Raised)
    End Sub

    <Fact>
    Public Sub GetDemoDaysRemainingReturnsTheDays()
        Assert.Equal(0, oConnect.GetDemoDaysRemaining("MyApp", "0123456789abcdef0123456789abcdef"))
        Assert.Empty(Raised)
    End Sub

    <Fact>
    Public Sub GetActiveComputerListReturnsTheComputers()
        Dim ComputerList As ComputersEntity() = oConnect.GetActiveComputerList("alice", "secret", "MyApp")
        Assert.Empty(ComputerList)
        Assert.Empty(Raised)
    End Sub

    <Fact>
    Public Async Function ValidateUserAsyncRaisesValidateUserCompleted() As Task
        Dim WebService As New Service()
        Dim Completed As New TaskCompletionSource(Of ValidateUserCompletedEventArgs)()
        AddHandler WebService.ValidateUserCompleted, Sub(sender, e) Completed.SetResult(e)
        WebService.ValidateUserAsync("alice", "secret")
        ' WhenAny returns whichever task ends first; Same asserts that the completion event came
        ' before the 30-second delay.
        Assert.Same(Completed.Task, Await Task.WhenAny(Completed.Task, Task.Delay(30000)))
        ' The first Result is the event arguments; the second is the web method's Boolean answer.
        Assert.False(Completed.Task.Result.Result)
    End Function
End Class

''' <summary>
''' This class has no fixture, and test classes never run in parallel, so no server listens on the
''' proxy's port while these tests run.
''' </summary>
Public Class WebServiceErrorTests
    Inherits Host

    <Fact>
    Public Sub AJobWithNoServiceRaisesOnErrorAndReturnsItsDefault()
        Assert.Equal(0, oConnect.GetRemainingLicenses("alice", "MyApp"))
        Assert.Equal({"OnError 9981004"}, Raised)
    End Sub
End Class
