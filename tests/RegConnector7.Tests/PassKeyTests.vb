Imports System.IO
Imports Xunit

''' <summary>
''' The local jobs of RegConnector7.Connect, used as a host program uses it: through its methods
''' and its events.
''' </summary>
Public Class PassKeyTests
    Implements IDisposable
    Private WithEvents oConnect As New RegConnector7.Connect()
    Private Verified As New List(Of Boolean)
    Private Errors As New List(Of Integer)
    Private ReadOnly FileName As String = Path.GetTempFileName()
    Private Const Key As String = "Passkey1"

    Private Sub Connect_OnVerifyPassKey(ByVal Result As Boolean) Handles oConnect.OnVerifyPassKey
        Verified.Add(Result)
    End Sub

    Private Sub Connect_OnError(ByVal Number As Integer, ByVal Message As String) Handles oConnect.OnError
        Errors.Add(Number)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub ReadPassKeyFileGivesTheDayItWasCreated()
        Assert.True(oConnect.CreatePassKeyFile(FileName, Key))
        Assert.Equal(Today, oConnect.ReadPassKeyFile(FileName, Key))
        Assert.Empty(Errors)
    End Sub

    <Fact>
    Public Sub IsRegisteredByPassKeyVerifiesAFreshFile()
        oConnect.CreatePassKeyFile(FileName, Key)
        oConnect.IsRegisteredByPassKey(FileName, Key, 30)
        Assert.Equal({True}, Verified)
        Assert.Empty(Errors)
    End Sub

    <Fact>
    Public Sub IsRegisteredByPassKeyRefusesAMissingFile()
        File.Delete(FileName)
        oConnect.IsRegisteredByPassKey(FileName, Key, 30)
        Assert.Equal({False}, Verified)
        Assert.Empty(Errors)
    End Sub

    <Fact>
    Public Sub IsRegisteredByPassKeyRefusesAnotherKey()
        oConnect.CreatePassKeyFile(FileName, Key)
        oConnect.IsRegisteredByPassKey(FileName, "OtherKey", 30)
        Assert.Equal({False}, Verified)
        Assert.Contains(9998002, Errors)
    End Sub

    <Fact>
    Public Sub KeysAreMD5HexDigests()
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", oConnect.GetMD5Hash("abc"))
        Assert.Equal(oConnect.GetMD5Hash("some info"), oConnect.GetSoftwareKey("some info"))
        Assert.Equal(Environment.MachineName, oConnect.GetComputerName())
        Assert.Empty(Errors)
    End Sub
End Class
