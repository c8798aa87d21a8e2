' Implements a COM-visible licensing helper that builds a machine fingerprint by MD5-hashing WMI
' hardware identifiers, keeps a local trial passkey file holding the encrypted day it was written,
' and forwards activation, validation and license queries to a RegLicenses web service client. The
' Subs report results only through events, while the Functions return values. Each public method
' wraps its work in a Try, raises OnError with its own number and a "Name: message" text, and
' otherwise returns its default. The trial path is CreatePassKeyFile first, then
' IsRegisteredByPassKey later, and both must be given the same key. All web calls share one
' service instance, so a proxy set by one call stays in place for later calls.
Imports System.Management
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Net.NetworkInformation
Imports System.Environment

''' <summary>
''' ComClass uses the three GUID constants below to register the class, its default interface and
''' its event interface for COM clients.
''' </summary>
<ComClass(Connect.ClassId, Connect.InterfaceId, Connect.EventsId)> _
Public Class Connect

#Region "COM GUIDs"
    ''' <summary>
    ''' COM clients that are already registered look the class up by these values, so changing any
    ''' of them breaks existing registrations.
    ''' </summary>
    Public Const ClassId As String = "5dd71e07-3b2a-48d6-bcd8-741d8f633dd6"
    Public Const InterfaceId As String = "c61eb31c-5ace-40a2-9855-417b5ee14391"
    Public Const EventsId As String = "ca8474f9-993a-4dfa-a7fc-705054e52219"
#End Region

    ''============================================================
    '' PUBLIC EVENT: CLASS REGISTRATION MANAGEMENT
    ''============================================================
    '' PassKey result event
    Public Event OnVerifyPassKey(ByVal Verified As Boolean)
    '' Validate user result event
    Public Event OnValidate(ByVal Validated As Boolean)
    '' Active/Deactivate user result event
    Public Event OnActivate(ByVal Activated As Boolean)
    Public Event OnDeactivate(ByVal Deactivated As Boolean)
    '' Verification result event
    Public Event OnVerify(ByVal Verified As Boolean)
    ''' <summary>
    ''' OnError is the only failure channel. After raising it, a Function still returns its default
    ''' value: an empty string, 0, False, the 1900 sentinel date or Nothing.
    ''' </summary>
    Public Event OnError(ByVal Number As Integer, ByVal Message As String)
    ''' <summary>
    ''' A single client is shared by every web-facing method. Assigning its Proxy in one call leaves
    ''' that proxy set for later calls that pass no ProxyIP.
    ''' </summary>
    Private WebService As New RegLicenses.Service()

    ''Julian date change 99355 to 12/21/1999
    Private Function Date2Julian(ByVal TheDate As Date) As String
        Dim yr As Integer = Year(TheDate)
        Dim days As Integer = CInt(DateDiff("d", DateSerial(yr, 1, 0), TheDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
        Return Right(Format(yr, "0000"), 2) & Format(days, "000")
    End Function
    ''' <summary>
    ''' The reverse of Date2Julian. The first two characters are the year and the last three are the
    ''' day of the year. DateSerial rolls a day count past January into the right month.
    ''' </summary>
    Private Function Julian2Date(ByVal JDate As String) As String
        Dim yr As Integer = CInt(Left(JDate, 2))
        ' Two-digit years are mapped with a pivot. For example, "29045" maps to 2029 and "30045"
        ' maps to 1930, so the stored year must fall in the range 1930 to 2029 to round-trip.
        If yr < 30 Then
            yr += 2000
        Else
            yr += 1900
        End If
        Dim days As Integer = CInt(Right(JDate, 3))
        Return DateSerial(yr, 1, days)
    End Function
    '' Encryption 
    Private Function EncryptString(ByVal strText As String, ByVal strEncrKey As String) As String
        ' The same IV bytes appear in DecryptString, and both copies must stay identical, or text
        ' encrypted here cannot be decrypted.
        Dim bytIV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim byKey() As Byte
        Dim byInput() As Byte
        Dim result As String = ""

        Try
            ' DES needs an 8-byte key. Only the first 8 characters are used, so keys that differ
            ' only after character 8 behave the same. A key that gives other than 8 UTF-8 bytes
            ' makes CreateEncryptor throw, which lands in the Catch and returns "".
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            byInput = Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, bytIV), CryptoStreamMode.Write)
            cs.Write(byInput, 0, byInput.Length)
            ' FlushFinalBlock writes the padded last block. Without it, ms would be missing the
            ' final cipher block.
            cs.FlushFinalBlock()
            ' The result is Base64 text, so it can be written as one line by CreatePassKeyFile.
            result = Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            RaiseEvent OnError(9999001, "EncryptString: " + ex.Message)
        End Try

        Return result
    End Function
    Private Function DecryptString(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim byKey As Byte()
        Dim inputByteArray(strText.Length) As Byte
        Dim result As String = ""

        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            ' FromBase64String skips whitespace, so the trailing newline that CreatePassKeyFile
            ' writes and ReadToEnd returns does no harm. Text that is not Base64, or a wrong key,
            ' ends in the Catch and returns "".
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            result = System.Text.Encoding.UTF8.GetString(ms.ToArray())
        Catch ex As Exception
            RaiseEvent OnError(9999002, "DecryptString: " + ex.Message)
        End Try
        Return result
    End Function
    '' Get System information 
    Private Function GetMACAddress() As String
        Dim MacAddress As String = ""
        Dim nics() As NetworkInterface
        Dim nic As NetworkInterface
        Try
            nics = NetworkInterface.GetAllNetworkInterfaces()

            ' Returns the physical address of the first interface that has one, in enumeration
            ' order. An interface with no address gives an empty string, and the loop moves on.
            For Each nic In nics
                MacAddress = nic.GetPhysicalAddress().ToString()
                If MacAddress <> "" Then
                    Exit For
                End If
            Next
            If MacAddress.Length = 0 Then     ''Added 3/27/2010
                RaiseEvent OnError(9994002, "GetMACAddress: No nic card found.")
            End If
        Catch vError As Exception
            RaiseEvent OnError(9994001, "GetMACAddress: " + vError.Message)
        End Try
        Return MacAddress
    End Function
    '' Get processor ID from system
    '' For windows 
    Private Function GetProcessorId() As String
        Dim sProcessorID As String = String.Empty
        ' If WMI returns several processor rows, each overwrites sProcessorID, so the last one
        ' wins. A missing processorId throws on ToString, and that exception goes to the caller.
        Dim objquery As New SelectQuery("Win32_processor")
        Dim objsearch As New ManagementObjectSearcher(objquery)
        Dim objcollection As ManagementObjectCollection = objsearch.Get
        For Each objitem As ManagementObject In objcollection
            sProcessorID = objitem("processorId").ToString
        Next
        Return sProcessorID
    End Function
    Private Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        ' Hard drive serail number
        Dim disk As ManagementObject = New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
        disk.Get()
        Return disk("VolumeSerialNumber").ToString()
    End Function
    Private Function GetMotherBoardID() As String
        Dim sMotherBoardID As String = String.Empty
        Dim objQuery As New SelectQuery("Win32_BaseBoard")
        Dim objSearch As New ManagementObjectSearcher(objQuery)
        Dim objCollection As ManagementObjectCollection = objSearch.Get
        ' As with the processor query, the last board row wins. A null SerialNumber throws to the
        ' caller.
        For Each objItem As ManagementObject In objCollection
            sMotherBoardID = objItem("SerialNumber").ToString
        Next
        Return sMotherBoardID
    End Function
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New StringBuilder(arrInput.Length)
        For i As Integer = 0 To arrInput.Length - 1

            ' Each byte becomes two uppercase hex digits, which are then lowercased. A 16-byte MD5
            ' digest therefore gives a 32-character lowercase string.
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString().ToLower
    End Function
    '' Creating Passkey file
    '' Function :    CreatePasskeyFile
    '' Descript:     Creating passkey file for distribution
    '' Return:       Return True or False result when create the file
    Public Function CreatePassKeyFile(ByVal FileName As String, ByVal Key As String) As Boolean
        Dim vResult As Boolean = False
        Try
            Dim S As New StreamWriter(FileName)
            ' The file stores only the encrypted day of creation, not a time of day. The same Key
            ' must later be passed to ReadPassKeyFile.
            Dim EncryptedString As String = EncryptString(Date2Julian(Now), Key)
            S.WriteLine(EncryptedString)
            S.Close()
            vResult = True
        Catch vError As Exception
            RaiseEvent OnError(9998001, "CreatePassKeyFile: " + vError.Message)
        End Try
        Return vResult
    End Function

    '' Reading Passkey file
    '' Function :    ReadPasskeyFile
    '' Descript:     Reading passkey string from file
    '' Return:       Return the date that user try the trial script
    Public Function ReadPassKeyFile(ByVal FileName As String, ByVal Key As String) As Date
        ' This 1900 date is the value returned when reading or decoding fails, so callers see a
        ' very old date rather than an exception.
        Dim sDate As Date = CDate("01/01/1900")
        Try
            Dim S As New StreamReader(FileName)
            Dim EncryptedString As String = S.ReadToEnd()
            S.Close()
            ' DecryptString swallows its own errors and returns "". Julian2Date then fails on the
            ' empty string, so a bad file raises OnError twice, first 9999002 and then 9998002.
            sDate = CDate(Julian2Date(DecryptString(EncryptedString, Key)))
        Catch vError As Exception
            RaiseEvent OnError(9998002, "ReadPassKeyFile: " + vError.Message)
        End Try
        Return sDate
    End Function
    '' Convert String to Hash
    Public Function GetMD5Hash(ByVal strData As String) As String
        Dim result As String = ""
        Dim byInput() As Byte
        Dim byOutput() As Byte
        Try
            Dim md5 As New MD5CryptoServiceProvider()    ''MD5
            byInput = System.Text.Encoding.UTF8.GetBytes(strData)
            ' MD5 gives 16 bytes whatever the input length, so every key built from this method is
            ' 32 hex characters.
            byOutput = md5.ComputeHash(byInput)
            result = ByteArrayToString(byOutput)
        Catch vError As Exception
            RaiseEvent OnError(9994001, "GetMD5Hash: " + vError.Message)
        End Try
        Return result
    End Function
    '' Get computer name 
    Public Function GetComputerName() As String
        Dim CName As String = ""
        Try
            CName = MachineName
        Catch vError As Exception
            RaiseEvent OnError(9995001, "GetComputerName: " + vError.Message)
        End Try
        If CName.Length = 0 Then  ''Added 3/27/2010
            RaiseEvent OnError(9995002, "GetComputerName: Computer name not found.")
        End If
        Return CName
    End Function
    '' Get computer key from additional info. 
    Public Function GetComputerKey(ByVal AdditionalInfo As String) As String
        Dim CKey As String = ""
        Dim vClearComputerKey As String
        Try
            ' The clear key is the processor ID followed by the board serial, so the same machine
            ' always hashes to the same key. An exception in either WMI lookup is caught here and
            ' the empty CKey is returned.
            vClearComputerKey = GetProcessorId() & GetMotherBoardID()
            CKey = GetMD5Hash(vClearComputerKey)
        Catch vError As Exception
            RaiseEvent OnError(9996001, "GetComputerKey: " + vError.Message)
        End Try
        Return CKey
    End Function
    '' Get software key from additional info. 
    Public Function GetSoftwareKey(ByVal AdditionalInfo As String) As String
        Dim SKey As String = ""
        Try
            ' Identical strings always produce identical software keys, so callers must pass
            ' exactly the same text each time.
            SKey = GetMD5Hash(AdditionalInfo)
        Catch vError As Exception
            RaiseEvent OnError(9997001, "GetSoftwareKey: " + vError.Message)
        End Try
        Return SKey
    End Function
    '' Checking Passkey registration
    Public Sub IsRegisteredByPassKey(ByVal FileName As String, ByVal Key As String, ByVal Days As Integer)
        Dim vResult As Boolean = False
        Dim sDate As Date

        Try
            ' A missing file leaves vResult False, and OnVerifyPassKey(False) is still raised.
            If (File.Exists(FileName)) Then
                sDate = ReadPassKeyFile(FileName, Key)
                If (IsDate(sDate)) Then
                    ' The check passes when the whole days since the file was written are at most
                    ' Days. For example, a file written 10 days ago with Days = 30 gives 10 <= 30,
                    ' which is True. The 1900 fallback date almost always yields False.
                    vResult = (CInt(DateDiff(DateInterval.Day, sDate, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) <= Days)
                End If
            End If
            RaiseEvent OnVerifyPassKey(vResult)
        Catch vError As Exception
            RaiseEvent OnError(9999003, "IsRegisteredByPassKey: " + vError.Message)
        End Try
    End Sub
    '' Function :    IsRegistered
    '' Return:       OnVerify event
    Public Sub IsRegistered(ByVal SoftwareKey As String, ByVal AdditionalInfo As String,
                            Optional ByVal ProxyIP As String = "",
                            Optional ProxyPort As Integer = 0)
        Try
            ' The computer key is computed locally, so the server checks this machine's
            ' fingerprint against the given software key.
            Dim CKey As String = GetComputerKey(AdditionalInfo)
            If ProxyIP.Length > 0 Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy = New System.Net.WebProxy(ProxyIP, ProxyPort)
                ' The proxy authenticates with the current process user's default credentials.
                myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials 'Request credentials 
                WebService.Proxy = myProxy
            End If
            Dim vIsRegistered As Boolean = WebService.IsRegistered(CKey, SoftwareKey)
            RaiseEvent OnVerify(vIsRegistered)
        Catch vError As Exception
            RaiseEvent OnError(9981001, "IsRegistered : " + vError.Message)
        End Try
    End Sub
    '' Get all computers that the users activated
    Public Function GetActiveComputerList(ByVal UserName As String,
                           ByVal Password As String,
                           ByVal SoftwareKey As String,
                           Optional ByVal ProxyIP As String = "",
                            Optional ProxyPort As Integer = 0) As Object
        Dim ComputerList As RegLicenses.ComputersEntity() = Nothing
        Try
            If ProxyIP.Length > 0 Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy = New System.Net.WebProxy(ProxyIP, ProxyPort)
                myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials 'Request credentials 
                WebService.Proxy = myProxy
            End If
            ComputerList = WebService.GetActiveComputerList(UserName, Password, SoftwareKey)
            ' An empty server reply becomes a one-element array whose only entry is Nothing, so
            ' callers get an array rather than Nothing. If the web call throws, ComputerList stays
            ' Nothing.
            If ComputerList Is Nothing Then     ''fix for if return 0 values
                ReDim ComputerList(0)
            End If
        Catch vError As Exception
            RaiseEvent OnError(9981007, "GetActiveComputerList : " + vError.Message)
        End Try
        Return ComputerList
    End Function
    '' Function :    Activate
    '' Descript:     Use for activating
    '' Return:       OnActivate event
    Public Sub Activate(ByVal UserName As String,
                           ByVal Password As String,
                           ByVal SoftwareKey As String,
                           ByVal AdditionalInfo As String,
                           Optional ByVal ProxyIP As String = "",
                            Optional ProxyPort As Integer = 0)
        Dim vResult As Boolean
        Try
            ' Both the computer name and its hashed key are sent to the server. GetComputerName
            ' and GetComputerKey report their own errors and return "" rather than throwing, so
            ' activation proceeds even with empty values.
            Dim CName As String = GetComputerName()
            Dim CKey As String = GetComputerKey(AdditionalInfo)
            If ProxyIP.Length > 0 Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy = New System.Net.WebProxy(ProxyIP, ProxyPort)
                myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials 'Request credentials 
                WebService.Proxy = myProxy
            End If
            vResult = WebService.Activate(UserName, Password, CName, CKey, SoftwareKey)
            RaiseEvent OnActivate(vResult)
        Catch vError As Exception
            RaiseEvent OnError(9981002, "Activate : " + vError.Message)
        End Try
    End Sub
    '' Function :     Deactivate
    '' Descript:     Use for deactivating
    '' Return:       OnDeactivate event
    Public Sub Deactivate(ByVal UserName As String,
                           ByVal Password As String,
                           ByVal SoftwareKey As String,
                           ByVal ComputerKey As String,
                           Optional ByVal ProxyIP As String = "",
                            Optional ProxyPort As Integer = 0)
        Dim vResult As Boolean
        Try
            If ProxyIP.Length > 0 Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy = New System.Net.WebProxy(ProxyIP, ProxyPort)
                myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials 'Request credentials
                WebService.Proxy = myProxy
            End If
            ' Unlike Activate, the computer key is taken from the caller rather than computed, so
            ' any key can be deactivated, not only this machine's.
            vResult = WebService.Deactivate(UserName, Password, ComputerKey, SoftwareKey)
            RaiseEvent OnDeactivate(vResult)
        Catch vError As Exception
            RaiseEvent OnError(9981003, "Deactivate : " + vError.Message)
        End Try
    End Sub

    '' Funtion :      GetRemainingLicenses
    '' Descript:      Get number of licenses that the user can activate
    '' Return:        Integer   
    '' Notes:         None
    Public Function GetRemainingLicenses(ByVal UserName As String,
                                         ByVal SoftwareKey As String,
                                         Optional ByVal ProxyIP As String = "",
                                         Optional ProxyPort As Integer = 0) As Integer
        Dim Remain As Integer = 0
        Try
            If ProxyIP.Length > 0 Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy = New System.Net.WebProxy(ProxyIP, ProxyPort)
                myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials 'Request credentials 
                WebService.Proxy = myProxy
            End If
            ' Returns 0 both when the server says none remain and when the call fails, so only
            ' OnError tells the two apart.
            Remain = WebService.GetRemainingLicensesForUser(UserName, SoftwareKey)
        Catch vError As Exception
            RaiseEvent OnError(9981004, "GetRemainingLicenses : " + vError.Message)
        End Try
        Return Remain
    End Function
    '' Funtion :      ValidateUser
    '' Descript:      Validate user
    '' Return:        OnValidate event  
    '' Notes:         None
    Public Sub ValidateUser(ByVal UserName As String,
                            ByVal Password As String,
                            Optional ByVal ProxyIP As String = "",
                            Optional ProxyPort As Integer = 0)
        Dim vValidated As Boolean
        Try
            If ProxyIP.Length > 0 Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy = New System.Net.WebProxy(ProxyIP, ProxyPort)
                myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials 'Request credentials 
                WebService.Proxy = myProxy
            End If
            ' Only the Boolean from the service is passed on through OnValidate. Nothing is
            ' returned directly.
            vValidated = WebService.ValidateUser(UserName, Password)
            RaiseEvent OnValidate(vValidated)
        Catch vError As Exception
            RaiseEvent OnError(9981005, "ValidateUser : " + vError.Message)
        End Try
    End Sub
    '' Funtion :      GetDemoDaysRemaining
    '' Descript:      Get demo days remaining
    '' Return:        Demo Integer remaining days 
    '' Notes:         None
    Public Function GetDemoDaysRemaining(ByVal SoftwareKey As String, ByVal ComputerKey As String,
                                         Optional ByVal ProxyIP As String = "",
                                          Optional ProxyPort As Integer = 0) As Integer
        Dim Days As Integer = 0
        Try
            If ProxyIP.Length > 0 Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy = New System.Net.WebProxy(ProxyIP, ProxyPort)
                myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials 'Request credentials 
                WebService.Proxy = myProxy
            End If
            ' The computer key comes from the caller, typically from GetComputerKey. A failure
            ' leaves Days at 0, the same value as an exhausted demo.
            Days = WebService.GetDemoDaysRemaining(SoftwareKey, ComputerKey)
        Catch vError As Exception
            RaiseEvent OnError(9981006, "GetDemoDaysRemaining : " + vError.Message)
        End Try
        Return Days
    End Function

End Class
