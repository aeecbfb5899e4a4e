Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
''' <summary>
''' Each helper takes the folder and the file name separately because Shell32 opens the folder first
''' and then looks the name up inside it.
''' </summary>
Module ShortcutReader

    ''' <summary>
    ''' No return type is declared, so callers get Object.
    ''' </summary>
    Function link_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim ds As New Shell32.Shell
        Dim dsf As Shell32.Folder
        Dim dsi As Shell32.FolderItem
        Dim dsl As Shell32.ShellLinkObject

        ' NameSpace gives Nothing for a folder Shell32 cannot open, and ParseName gives Nothing
        ' for a name not found there. Either makes the next call throw, so callers must handle
        ' failure per shortcut.
        dsf = ds.NameSpace(LinkDirectory)
        dsi = dsf.ParseName(LinkFileName)
        ' GetLink only succeeds when the item is a shortcut.
        dsl = dsi.GetLink
        With dsl
            Return .Path
        End With
    End Function

    Function Arguments_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim ds As New Shell32.Shell
        Dim dsf As Shell32.Folder
        Dim dsi As Shell32.FolderItem
        Dim dsl As Shell32.ShellLinkObject

        dsf = ds.NameSpace(LinkDirectory)
        dsi = dsf.ParseName(LinkFileName)
        dsl = dsi.GetLink
        With dsl
            Return .Arguments
        End With
    End Function
    Function Description_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim ds As New Shell32.Shell
        Dim dsf As Shell32.Folder
        Dim dsi As Shell32.FolderItem
        Dim dsl As Shell32.ShellLinkObject

        dsf = ds.NameSpace(LinkDirectory)
        dsi = dsf.ParseName(LinkFileName)
        dsl = dsi.GetLink
        With dsl
            Return .Description
        End With
    End Function
    Function Hotkey_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim ds As New Shell32.Shell
        Dim dsf As Shell32.Folder
        Dim dsi As Shell32.FolderItem
        Dim dsl As Shell32.ShellLinkObject

        dsf = ds.NameSpace(LinkDirectory)
        dsi = dsf.ParseName(LinkFileName)
        dsl = dsi.GetLink
        With dsl
            ' The hotkey comes back as its numeric code in text, not as a key name.
            Return CStr(.Hotkey)
        End With
    End Function
    Function ShowCommand_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim ds As New Shell32.Shell
        Dim dsf As Shell32.Folder
        Dim dsi As Shell32.FolderItem
        Dim dsl As Shell32.ShellLinkObject

        dsf = ds.NameSpace(LinkDirectory)
        dsi = dsf.ParseName(LinkFileName)
        dsl = dsi.GetLink
        With dsl
            ' The show state is likewise returned as its number in text.
            Return CStr(.ShowCommand)
        End With
    End Function
    Function Target_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim ds As New Shell32.Shell
        Dim dsf As Shell32.Folder
        Dim dsi As Shell32.FolderItem
        Dim dsl As Shell32.ShellLinkObject

        dsf = ds.NameSpace(LinkDirectory)
        dsi = dsf.ParseName(LinkFileName)
        dsl = dsi.GetLink
        With dsl
        End With
    End Function
    Function WorkingDirectory_lnk(ByVal LinkDirectory As String, ByVal LinkFileName As String)
        Dim ds As New Shell32.Shell
        Dim dsf As Shell32.Folder
        Dim dsi As Shell32.FolderItem
        Dim dsl As Shell32.ShellLinkObject

        dsf = ds.NameSpace(LinkDirectory)
        dsi = dsf.ParseName(LinkFileName)
        dsl = dsi.GetLink
        With dsl
            Return .WorkingDirectory
        End With
    End Function
End Module
