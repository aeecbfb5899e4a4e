' Reads single properties of a Windows shortcut file through Shell32 COM automation. Every
' function repeats the same lookup: open the folder with Shell.NameSpace, find the file with
' ParseName, get its ShellLinkObject with GetLink, then return one property. The functions share
' no state and need no call order. Each call opens a fresh Shell object, so reading several
' properties repeats the lookup.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Module ShortcutReader

    ''' <summary>
    ''' The function has no As clause, so it returns Object. A caller gets the path string stored in
    ''' the shortcut.
    ''' </summary>
    Function Path_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim shell As New Shell32.Shell
        Dim folder As Shell32.Folder
        Dim item As Shell32.FolderItem
        Dim link As Shell32.ShellLinkObject

        ' NameSpace gives Nothing when the folder cannot be opened. The following ParseName call
        ' then fails with a null reference instead of returning a value.
        folder = shell.NameSpace(LinkDirectory)
        ' ParseName matches a name inside the folder, not a full path. A missing file likewise
        ' yields Nothing and fails on GetLink.
        item = folder.ParseName(LinkFileName)
        link = item.GetLink
        With link
            Return .Path
        End With
    End Function

    Function Arguments_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim shell As New Shell32.Shell
        Dim folder As Shell32.Folder
        Dim item As Shell32.FolderItem
        Dim link As Shell32.ShellLinkObject

        folder = shell.NameSpace(LinkDirectory)
        item = folder.ParseName(LinkFileName)
        link = item.GetLink
        With link
            Return .Arguments
        End With
    End Function
    Function Description_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim shell As New Shell32.Shell
        Dim folder As Shell32.Folder
        Dim item As Shell32.FolderItem
        Dim link As Shell32.ShellLinkObject

        folder = shell.NameSpace(LinkDirectory)
        item = folder.ParseName(LinkFileName)
        link = item.GetLink
        With link
            Return .Description
        End With
    End Function
    ''' <summary>
    ''' The Hotkey property is numeric. CStr returns its decimal text, so a shortcut with no hotkey
    ''' gives "0".
    ''' </summary>
    Function Hotkey_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim shell As New Shell32.Shell
        Dim folder As Shell32.Folder
        Dim item As Shell32.FolderItem
        Dim link As Shell32.ShellLinkObject

        folder = shell.NameSpace(LinkDirectory)
        item = folder.ParseName(LinkFileName)
        link = item.GetLink
        With link
            Return CStr(.Hotkey)
        End With
    End Function
    ''' <summary>
    ''' ShowCommand is also numeric and is returned as decimal text, not as a window-state name.
    ''' </summary>
    Function ShowCommand_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim shell As New Shell32.Shell
        Dim folder As Shell32.Folder
        Dim item As Shell32.FolderItem
        Dim link As Shell32.ShellLinkObject

        folder = shell.NameSpace(LinkDirectory)
        item = folder.ParseName(LinkFileName)
        link = item.GetLink
        With link
            Return CStr(.ShowCommand)
        End With
    End Function
    Function Target_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim shell As New Shell32.Shell
        Dim folder As Shell32.Folder
        Dim item As Shell32.FolderItem
        Dim link As Shell32.ShellLinkObject

        folder = shell.NameSpace(LinkDirectory)
        item = folder.ParseName(LinkFileName)
        link = item.GetLink
        With link
        End With
    End Function
    Function WorkingDirectory_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim shell As New Shell32.Shell
        Dim folder As Shell32.Folder
        Dim item As Shell32.FolderItem
        Dim link As Shell32.ShellLinkObject

        folder = shell.NameSpace(LinkDirectory)
        item = folder.ParseName(LinkFileName)
        link = item.GetLink
        With link
            Return .WorkingDirectory
        End With
    End Function
End Module
