' Stand-in for WMI's System Restore service, reached through GetObject("winmgmts:..."), which Mono does not bind.
' Linked into a program, this module in the program's root namespace is found before Microsoft.VisualBasic's
' GetObject. The restore points are files in the folder "SystemRestore" under the user's local application data
' (one "<sequence number>.point" file a point: description, creation time, type, event type), the store that
' stubs/System.Management adds to and stubs/native/srclient.c removes from.
Imports System.IO

Module WmiGetObject
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then Return New WmiService
        Return Interaction.GetObject(PathName, [Class])
    End Function
End Module

Public Class WmiService
    ''' <summary>The stored restore points in the order they were made.</summary>
    Public Function InstancesOf(ByVal className As String) As List(Of SystemRestore)
        If className <> "SystemRestore" Then Throw New ArgumentException("Invalid class " & className)
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SystemRestore")
        Dim points As New List(Of SystemRestore)
        If Not Directory.Exists(folder) Then Return points
        For Each file In Directory.GetFiles(folder, "*.point")
            Dim lines() As String = IO.File.ReadAllLines(file)
            points.Add(New SystemRestore With {.SequenceNumber = CInt(Path.GetFileNameWithoutExtension(file)), .Description = lines(0),
                       .CreationTime = lines(1), .RestorePointType = CInt(lines(2)), .EventType = CInt(lines(3))})
        Next
        Return points.OrderBy(Function(p) p.SequenceNumber).ToList()
    End Function
End Class

Public Class SystemRestore
    Public Property SequenceNumber As Integer
    Public Property Description As String
    ''' <summary>WMI's date text, yyyyMMddHHmmss.ffffff+zzz, in UTC.</summary>
    Public Property CreationTime As String
    Public Property RestorePointType As Integer
    Public Property EventType As Integer
End Class
