' Stand-in for the Shell32 COM interop (Shell, Folder, FolderItem, ShellLinkObject), which this machine lacks.
' It holds only the members that the programs call and reads real .lnk files in the Shell Link binary format.
Imports System.IO
Imports System.Text

Public Class Shell
    ''' <summary>The folder, or Nothing when it does not exist.</summary>
    Public Function [NameSpace](ByVal vDir As Object) As Folder
        If Not Directory.Exists(CStr(vDir)) Then Return Nothing
        Return New Folder(CStr(vDir))
    End Function
End Class

Public Class Folder
    Private ReadOnly folderPath As String

    Friend Sub New(ByVal path As String)
        folderPath = path
    End Sub

    ''' <summary>The item of that name in this folder, or Nothing when there is none.</summary>
    Public Function ParseName(ByVal bName As String) As FolderItem
        Dim full As String = System.IO.Path.Combine(folderPath, bName)
        If Not File.Exists(full) AndAlso Not Directory.Exists(full) Then Return Nothing
        Return New FolderItem(full)
    End Function
End Class

Public Class FolderItem
    Private ReadOnly itemPath As String

    Friend Sub New(ByVal path As String)
        itemPath = path
    End Sub

    ''' <summary>The shortcut that this item holds; throws when the item is no shortcut.</summary>
    Public ReadOnly Property GetLink As ShellLinkObject
        Get
            Return New ShellLinkObject(File.ReadAllBytes(itemPath))
        End Get
    End Property
End Class

Public Class ShellLinkObject
    Private Const HasLinkTargetIDList As Integer = &H1
    Private Const HasLinkInfo As Integer = &H2
    Private Const IsUnicode As Integer = &H80

    Public ReadOnly Property Path As String = ""
    Public ReadOnly Property Description As String = ""
    Public ReadOnly Property WorkingDirectory As String = ""
    Public ReadOnly Property Arguments As String = ""
    Public ReadOnly Property Hotkey As Integer
    Public ReadOnly Property ShowCommand As Integer

    Friend Sub New(ByVal data As Byte())
        If data.Length < &H4C OrElse BitConverter.ToInt32(data, 0) <> &H4C Then Throw New InvalidDataException("The file is not a shortcut.")
        Dim flags As Integer = BitConverter.ToInt32(data, 20)
        _ShowCommand = BitConverter.ToInt32(data, 60)
        _Hotkey = BitConverter.ToUInt16(data, 64)
        Dim pos As Integer = &H4C
        If (flags And HasLinkTargetIDList) <> 0 Then pos += 2 + BitConverter.ToUInt16(data, pos)
        If (flags And HasLinkInfo) <> 0 Then
            _Path = ReadLinkInfoPath(data, pos)
            pos += BitConverter.ToInt32(data, pos)
        End If
        ' String data follows in a fixed order, each present only when its flag is set.
        Dim unicode As Boolean = (flags And IsUnicode) <> 0
        Dim strings(4) As String
        For k As Integer = 0 To 4
            If (flags And (&H4 << k)) = 0 Then Continue For
            Dim count As Integer = BitConverter.ToUInt16(data, pos)
            pos += 2
            If unicode Then
                strings(k) = Encoding.Unicode.GetString(data, pos, count * 2)
                pos += count * 2
            Else
                strings(k) = Encoding.Default.GetString(data, pos, count)
                pos += count
            End If
        Next
        _Description = If(strings(0), "")
        _WorkingDirectory = If(strings(2), "")
        _Arguments = If(strings(3), "")
    End Sub

    ' The local base path joined with the common path suffix; the Unicode forms are used when the header holds them.
    Private Shared Function ReadLinkInfoPath(ByVal data As Byte(), ByVal start As Integer) As String
        Dim headerSize As Integer = BitConverter.ToInt32(data, start + 4)
        Dim infoFlags As Integer = BitConverter.ToInt32(data, start + 8)
        If (infoFlags And 1) = 0 Then Return ""
        If headerSize >= &H24 Then
            Return ReadZ(data, start + BitConverter.ToInt32(data, start + 28), True) &
                ReadZ(data, start + BitConverter.ToInt32(data, start + 32), True)
        End If
        Return ReadZ(data, start + BitConverter.ToInt32(data, start + 16), False) &
            ReadZ(data, start + BitConverter.ToInt32(data, start + 24), False)
    End Function

    Private Shared Function ReadZ(ByVal data As Byte(), ByVal pos As Integer, ByVal unicode As Boolean) As String
        Dim width As Integer = If(unicode, 2, 1)
        Dim e As Integer = pos
        While e + width <= data.Length AndAlso (data(e) <> 0 OrElse (unicode AndAlso data(e + 1) <> 0))
            e += width
        End While
        If unicode Then Return Encoding.Unicode.GetString(data, pos, e - pos)
        Return Encoding.Default.GetString(data, pos, e - pos)
    End Function
End Class
