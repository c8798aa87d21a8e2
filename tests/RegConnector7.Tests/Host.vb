' Base class for the Connect tests: each test class inherits it, calls Connect through oConnect
' and checks the list of raised events. Tests run one at a time across the assembly because one
' test class starts a licence server on the proxy's port, and another needs no server on that
' port.
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A host program's side of RegConnector7.Connect: it handles each event and records it, in order,
''' as the event's name and value.
''' </summary>
Public MustInherit Class Host
    Protected WithEvents oConnect As New RegConnector7.Connect()
    ''' <summary>
    ''' xUnit makes a new instance of the test class for each test, so this list starts empty in
    ''' every test.
    ''' </summary>
    Protected Raised As New List(Of String)

    Private Sub Connect_OnVerifyPassKey(ByVal Verified As Boolean) Handles oConnect.OnVerifyPassKey
        Raised.Add("OnVerifyPassKey " & Verified)
    End Sub

    Private Sub Connect_OnVerify(ByVal Verified As Boolean) Handles oConnect.OnVerify
        Raised.Add("OnVerify " & Verified)
    End Sub

    Private Sub Connect_OnActivate(ByVal Activated As Boolean) Handles oConnect.OnActivate
        Raised.Add("OnActivate " & Activated)
    End Sub

    Private Sub Connect_OnDeactivate(ByVal Deactivated As Boolean) Handles oConnect.OnDeactivate
        Raised.Add("OnDeactivate " & Deactivated)
    End Sub

    Private Sub Connect_OnValidate(ByVal Validated As Boolean) Handles oConnect.OnValidate
        Raised.Add("OnValidate " & Validated)
    End Sub

    Private Sub Connect_OnError(ByVal Number As Integer, ByVal Message As String) Handles oConnect.OnError
        ' Only the number is kept, so tests match errors as "OnError" followed by the number.
        Raised.Add("OnError " & Number)
    End Sub
End Class
