' Tests Connect's local jobs against a temporary file: creating, reading and verifying a passkey
' file, and the hash and key methods; each test checks the returned values and which events were
' raised.
Imports System.IO
Imports Xunit

''' <summary>
''' The jobs of Connect that need no web service: the trial passkey file and the keys.
''' </summary>
Public Class LocalJobTests
    Inherits Host
    Implements IDisposable
    ''' <summary>
    ''' GetTempFileName creates an empty file; with a new instance per test, each test gets its own
    ''' file, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly FileName As String = Path.GetTempFileName()
    Private Const Key As String = "Passkey1"

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub ReadPassKeyFileGivesTheDayItWasCreated()
        Assert.True(oConnect.CreatePassKeyFile(FileName, Key))
        Assert.Equal(Today, oConnect.ReadPassKeyFile(FileName, Key))
        Assert.Empty(Raised)
    End Sub

    <Fact>
    Public Sub IsRegisteredByPassKeyVerifiesAFreshFile()
        oConnect.CreatePassKeyFile(FileName, Key)
        oConnect.IsRegisteredByPassKey(FileName, Key, 30)
        Assert.Equal({"OnVerifyPassKey True"}, Raised)
    End Sub

    <Fact>
    Public Sub IsRegisteredByPassKeyRefusesAMissingFile()
        ' File.Delete does not throw when the file is already gone, so Dispose still succeeds
        ' after this test.
        File.Delete(FileName)
        oConnect.IsRegisteredByPassKey(FileName, Key, 30)
        Assert.Equal({"OnVerifyPassKey False"}, Raised)
    End Sub

    <Fact>
    Public Sub IsRegisteredByPassKeyRefusesAnotherKey()
        oConnect.CreatePassKeyFile(FileName, Key)
        oConnect.IsRegisteredByPassKey(FileName, "OtherKey", 30)
        ' A wrong key raises OnError before the final OnVerifyPassKey False, so the test checks
        ' that the error is in the list and then checks the last entry.
        Assert.Contains("OnError 9998002", Raised)
        Assert.Equal("OnVerifyPassKey False", Raised.Last())
    End Sub

    <Fact>
    Public Sub KeysAreMD5HexDigests()
        ' This is the well-known MD5 digest of abc, written in lowercase hexadecimal.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", oConnect.GetMD5Hash("abc"))
        Assert.Equal(oConnect.GetMD5Hash("some info"), oConnect.GetSoftwareKey("some info"))
        Assert.Equal(Environment.MachineName, oConnect.GetComputerName())
        Assert.Empty(Raised)
    End Sub

    '' Reads the processor and motherboard through System.Management: the WMI stand-in away from Windows
    <Fact>
    Public Sub GetComputerKeyIsAStableMD5()
        Dim CKey As String = oConnect.GetComputerKey("")
        Assert.Matches("^[0-9a-f]{32}$", CKey)
        Assert.Equal(CKey, oConnect.GetComputerKey(""))
        Assert.Empty(Raised)
    End Sub
End Class
