'' A host program's part: creates Connect, handles its events and runs each of its jobs once.
'' Usage: mono Example.exe UserName Password SoftwareKey AdditionalInfo
Public Module Example
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses of the six handlers below attach to this one
    ''' Connect object; jobs that report through events show their outcome only in those handlers.
    ''' </summary>
    Private WithEvents oConnect As New RegConnector7.Connect()

    Public Sub Main(ByVal Args() As String)
        ' With fewer than four arguments it prints the usage line and ends; arguments after the
        ' fourth are ignored.
        If Args.Length < 4 Then
            Console.WriteLine("Usage: Example UserName Password SoftwareKey AdditionalInfo")
            Return
        End If
        Dim UserName As String = Args(0), Password As String = Args(1)
        Dim SoftwareKey As String = Args(2), AdditionalInfo As String = Args(3)
        ' The name is fixed inside the temporary folder, so every run uses the same passkey file
        ' path.
        Dim PassKeyFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "passkey.txt")
        ' The passkey is GetSoftwareKey of the software key, and this one value both creates and
        ' reads the passkey file below; the tests show that verifying with another key raises
        ' OnError and a False verification.
        Dim PassKey As String = oConnect.GetSoftwareKey(SoftwareKey)

        Console.WriteLine("GetMD5Hash: " & oConnect.GetMD5Hash(AdditionalInfo))
        Console.WriteLine("GetSoftwareKey: " & oConnect.GetSoftwareKey(AdditionalInfo))
        Console.WriteLine("GetComputerName: " & oConnect.GetComputerName())
        ' This is kept in a variable because Deactivate and GetDemoDaysRemaining below take the
        ' computer key rather than the additional info.
        Dim ComputerKey As String = oConnect.GetComputerKey(AdditionalInfo)
        Console.WriteLine("GetComputerKey: " & ComputerKey)
        Console.WriteLine("CreatePassKeyFile: " & oConnect.CreatePassKeyFile(PassKeyFile, PassKey))
        Console.WriteLine("ReadPassKeyFile: " & oConnect.ReadPassKeyFile(PassKeyFile, PassKey).ToShortDateString())
        oConnect.IsRegisteredByPassKey(PassKeyFile, PassKey, 30)
        oConnect.IsRegistered(SoftwareKey, AdditionalInfo)
        oConnect.Activate(UserName, Password, SoftwareKey, AdditionalInfo)
        oConnect.Deactivate(UserName, Password, SoftwareKey, ComputerKey)
        oConnect.ValidateUser(UserName, Password)
        Console.WriteLine("GetRemainingLicenses: " & oConnect.GetRemainingLicenses(UserName, SoftwareKey))
        Console.WriteLine("GetDemoDaysRemaining: " & oConnect.GetDemoDaysRemaining(SoftwareKey, ComputerKey))
        Dim ComputerList As Object = oConnect.GetActiveComputerList(UserName, Password, SoftwareKey)
        ' ComputerList is typed Object, so Length is bound late at run time; the Nothing check
        ' comes first because that call on Nothing would throw.
        Console.WriteLine("GetActiveComputerList: " & If(ComputerList Is Nothing, "Nothing", ComputerList.Length & " computer(s)"))
    End Sub

    Private Sub Connect_OnVerifyPassKey(ByVal Verified As Boolean) Handles oConnect.OnVerifyPassKey
        Console.WriteLine("OnVerifyPassKey: " & Verified)
    End Sub

    Private Sub Connect_OnVerify(ByVal Verified As Boolean) Handles oConnect.OnVerify
        Console.WriteLine("OnVerify: " & Verified)
    End Sub

    Private Sub Connect_OnActivate(ByVal Activated As Boolean) Handles oConnect.OnActivate
        Console.WriteLine("OnActivate: " & Activated)
    End Sub

    Private Sub Connect_OnDeactivate(ByVal Deactivated As Boolean) Handles oConnect.OnDeactivate
        Console.WriteLine("OnDeactivate: " & Deactivated)
    End Sub

    Private Sub Connect_OnValidate(ByVal Validated As Boolean) Handles oConnect.OnValidate
        Console.WriteLine("OnValidate: " & Validated)
    End Sub

    Private Sub Connect_OnError(ByVal Number As Integer, ByVal Message As String) Handles oConnect.OnError
        Console.WriteLine("OnError: " & Number & " " & Message)
    End Sub
End Module
