''' <summary>
''' Writes and removes the installer's registry entries. del_key deletes the per-user key tree, and
''' setup_reg replays a line-based script of key path, value name, data and type records. setup
''' registers the program under the machine-wide Uninstall key from Form1.setup_path and
''' Form1.UninstallString. In setup_reg the first failure ends the rest of the script and shows an
''' error box, while setup has no handler, so its failures reach the caller.
''' </summary>
Public Class Registry
    ''' <summary>
    ''' Removes HKCU\Software\belrevik with all its subkeys; any failure, such as the key being
    ''' absent, is ignored.
    ''' </summary>
    Public Sub del_key()
        Try
            My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).DeleteSubKeyTree("belrevik")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each line's second character is a tag and the text from index 2 on is its payload: "!" sets
    ''' the key path, "$" the value name, "@" the data, and "%" the kind, which also triggers the
    ''' write. The kind line must therefore follow the other three, and fields carry over between
    ''' records, so an omitted line reuses the last value. For example,
    ''' "0!HKEY_CURRENT_USER\Software\belrevik", "0$Mode", "0@5", "0%1" writes DWORD Mode = 5. A
    ''' line shorter than two characters throws and aborts the loop.
    ''' </summary>
    Public Sub setup_reg(ByVal lines() As String)
        Try
            Dim path As String
            Dim value As String
            Dim value_data As String
            Dim kind As UShort
            For i As Integer = 0 To lines.Count - 1
                If lines(i)(1) = "!" Then path = lines(i).Remove(0, 2)
                If lines(i)(1) = "$" Then value = lines(i).Remove(0, 2)
                If lines(i)(1) = "@" Then value_data = lines(i).Remove(0, 2)
                If lines(i)(1) = "%" Then
                    ' Non-numeric text makes CUShort throw and abort the script; a kind other than
                    ' 0, 1 or 2 writes nothing.
                    kind = CUShort(lines(i).Remove(0, 2))
                    If kind = 0 Then
                        My.Computer.Registry.SetValue(path, value, value_data, Microsoft.Win32.RegistryValueKind.String)
                    End If
                    If kind = 1 Then
                        My.Computer.Registry.SetValue(path, value, value_data, Microsoft.Win32.RegistryValueKind.DWord)
                    End If
                    If kind = 2 Then
                        ' Binary data is comma-separated decimal bytes, so "1,255" becomes {1,
                        ' 255}, while "256" throws in Convert.ToByte and aborts the script.
                        Dim byte_texts As String() = value_data.Split(",")
                        Dim bytes = New Byte(byte_texts.Count - 1) {}
                        For v As Integer = 0 To byte_texts.Count - 1
                            bytes(v) = Convert.ToByte(byte_texts(v))
                        Next
                        My.Computer.Registry.SetValue(path, value, bytes, Microsoft.Win32.RegistryValueKind.Binary)
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + "error installation", MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub setup()
        Dim path As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Belrevik System Care"
        ' The ",0" suffix picks the first icon resource in the executable.
        My.Computer.Registry.SetValue(path, "DisplayIcon", Form1.setup_path + "\Belrevik System Care.exe,0")
        My.Computer.Registry.SetValue(path, "DisplayName", "Belrevik System Care")
        My.Computer.Registry.SetValue(path, "DisplayVersion", My.Application.Info.Version)
        My.Computer.Registry.SetValue(path, "Publisher", "Belrevik")
        My.Computer.Registry.SetValue(path, "InstallLocation", Form1.setup_path)
        My.Computer.Registry.SetValue(path, "UninstallString", Form1.UninstallString)
        My.Computer.Registry.SetValue(path, "VersionMajor", My.Application.Info.Version.Major, Microsoft.Win32.RegistryValueKind.DWord)
        My.Computer.Registry.SetValue(path, "VersionMinor", My.Application.Info.Version.Minor, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub
End Class
