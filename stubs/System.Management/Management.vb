' Stand-in for System.Management (WMI), which this machine lacks. It serves System Restore's CreateRestorePoint:
' a point is a file "<sequence number>.point" (description, creation time, type, event type) in the folder
' "SystemRestore" under the user's local application data, the store that stubs/Wmi lists and
' stubs/native/srclient.c removes from.
Imports System.IO

Public Class ManagementScope
    Public Sub New(ByVal path As String)
    End Sub
End Class

Public Class ManagementPath
    Public ReadOnly Property ClassName As String

    Public Sub New(ByVal path As String)
        _ClassName = path
    End Sub
End Class

Public Class ObjectGetOptions
End Class

Public Class ManagementBaseObject
    Private ReadOnly values As New Dictionary(Of String, Object)

    Default Public Property Item(ByVal propertyName As String) As Object
        Get
            Return If(values.ContainsKey(propertyName), values(propertyName), Nothing)
        End Get
        Set(ByVal value As Object)
            values(propertyName) = value
        End Set
    End Property
End Class

Public Class ManagementClass
    Private ReadOnly managementPath As ManagementPath

    Public Sub New(ByVal scope As ManagementScope, ByVal path As ManagementPath, ByVal options As ObjectGetOptions)
        managementPath = path
    End Sub

    Public Function GetMethodParameters(ByVal methodName As String) As ManagementBaseObject
        Return New ManagementBaseObject
    End Function

    ''' <summary>CreateRestorePoint stores a point with the next sequence number and the current time.</summary>
    Public Function InvokeMethod(ByVal methodName As String, ByVal inParameters As ManagementBaseObject, ByVal options As Object) As ManagementBaseObject
        If managementPath.ClassName <> "SystemRestore" OrElse methodName <> "CreateRestorePoint" Then Throw New ManagementException("Invalid method")
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SystemRestore")
        Directory.CreateDirectory(folder)
        Dim counter As String = Path.Combine(folder, "sequence")
        Dim sequence As Integer = If(File.Exists(counter), CInt(File.ReadAllText(counter)), 0) + 1
        File.WriteAllText(counter, sequence.ToString())
        File.WriteAllLines(Path.Combine(folder, sequence & ".point"), New String() {
            CStr(inParameters("Description")), Date.UtcNow.ToString("yyyyMMddHHmmss.ffffff") & "+000",
            CStr(CInt(inParameters("RestorePointType"))), CStr(CInt(inParameters("EventType")))})
        Dim result As New ManagementBaseObject
        result("ReturnValue") = 0
        Return result
    End Function
End Class

Public Class ManagementException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
