'' Stand-in for Windows' WMI (System.Management) on machines without it.
'' It holds only what Connect calls, and answers from this machine:
'' Win32_Processor.ProcessorId from the first processor in /proc/cpuinfo,
'' Win32_BaseBoard.SerialNumber from /sys/class/dmi/id/board_serial,
'' and an empty string for any other class or property.
Imports System.IO

Public Class SelectQuery
    Friend ClassName As String

    Public Sub New(ByVal ClassName As String)
        Me.ClassName = ClassName
    End Sub
End Class

Public Class ManagementObjectSearcher
    Private Query As SelectQuery

    Public Sub New(ByVal Query As SelectQuery)
        Me.Query = Query
    End Sub

    '' One object of the query's class
    Public Function [Get]() As ManagementObjectCollection
        Return New ManagementObjectCollection(New ManagementObject(Query.ClassName))
    End Function
End Class

Public Class ManagementObjectCollection
    Implements IEnumerable
    Private Items As ManagementObject()

    Friend Sub New(ByVal ParamArray Items As ManagementObject())
        Me.Items = Items
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class

Public Class ManagementObject
    Private ClassName As String

    '' Path such as win32_logicaldisk.deviceid="C:": the class is the part before the dot
    Public Sub New(ByVal Path As String)
        ClassName = Path.Split("."c)(0)
    End Sub

    Public Sub [Get]()
    End Sub

    Default Public ReadOnly Property Item(ByVal PropertyName As String) As Object
        Get
            If SameName(ClassName, "Win32_Processor") AndAlso SameName(PropertyName, "ProcessorId") Then
                Return GetProcessorId()
            ElseIf SameName(ClassName, "Win32_BaseBoard") AndAlso SameName(PropertyName, "SerialNumber") Then
                Return ReadFile("/sys/class/dmi/id/board_serial").Trim()
            End If
            Return ""
        End Get
    End Property

    '' WMI compares class and property names without regard to case
    Private Shared Function SameName(ByVal Name As String, ByVal WmiName As String) As Boolean
        Return String.Equals(Name, WmiName, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function ReadFile(ByVal FileName As String) As String
        Try
            Return File.ReadAllText(FileName)
        Catch vError As Exception
            Return ""
        End Try
    End Function

    '' Make and model lines of the first processor: x86 first, then Arm
    Private Shared Function GetProcessorId() As String
        Dim Names() As String = {"vendor_id", "cpu family", "model", "stepping",
                                 "CPU implementer", "CPU variant", "CPU part", "CPU revision"}
        Dim Values As New List(Of String)
        For Each Line As String In ReadFile("/proc/cpuinfo").Split(ControlChars.Lf)
            If Line.Trim().Length = 0 AndAlso Values.Count > 0 Then
                Exit For
            End If
            Dim Parts() As String = Line.Split(New Char() {":"c}, 2)
            If Parts.Length = 2 AndAlso Array.IndexOf(Names, Parts(0).Trim()) >= 0 Then
                Values.Add(Parts(1).Trim())
            End If
        Next
        Return String.Join(" ", Values)
    End Function
End Class
