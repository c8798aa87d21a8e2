Imports Xunit

''' <summary>
''' GetComputerKey reads the processor and motherboard through System.Management, which is the
''' WMI stand-in away from Windows.
''' </summary>
Public Class ComputerKeyTests
    Private WithEvents oConnect As New RegConnector7.Connect()
    Private Errors As New List(Of Integer)

    Private Sub Connect_OnError(ByVal Number As Integer, ByVal Message As String) Handles oConnect.OnError
        Errors.Add(Number)
    End Sub

    <Fact>
    Public Sub GetComputerKeyIsAStableMD5()
        Dim CKey As String = oConnect.GetComputerKey("")
        Assert.Matches("^[0-9a-f]{32}$", CKey)
        Assert.Equal(CKey, oConnect.GetComputerKey(""))
        Assert.Empty(Errors)
    End Sub
End Class
