' Reads registry keys for the form: it counts their values, lists them into a ListView and exports
' them as .reg-style text. Each of the four routines opens a subkey of the given root read-only,
' walks subkeys depth-first when inAll is set, then handles the key's own values. list_values and
' Software fill the ListView with three columns each, and export_values also builds text in the
' shared export_text field and writes it to a file. DoEvents runs on each subkey so the form keeps
' responding during long walks.
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Text
Imports System.Net.FtpWebRequest
Imports System.Management

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Each export_values call appends its lines here and then rewrites the file with all text
    ''' built so far, so the outermost call writes last.
    ''' </summary>
    Dim export_text As String
#Region "Реестр"
    ''' <summary>
    ''' Counts the values under path, and with inAll those of its subkeys too. j is UInt16, so past
    ''' 65535 each increment raises OverflowException, the inner Catch swallows it, and the count
    ''' stays at 65535.
    ''' </summary>
    Public Function count_values(ByVal key As RegistryKey, ByVal path As String, ByVal listview As ListView, ByVal inAll As Boolean)
        Dim j As UInt16
        Try
            Dim regKey As RegistryKey
            Dim StrSubKey As String
            ' The key is opened read-only. A missing path gives Nothing, and the outer Catch shows
            ' the resulting error.
            regKey = key.OpenSubKey(path) 'поиск директирии
            If inAll = True Then
                Dim i As Integer
                For Each StrSubKey In regKey.GetSubKeyNames
                    Application.DoEvents()
                    ' Subkeys are counted before this key's own values.
                    j += count_values(key, path + "\" + StrSubKey, listview, True)
                Next
            End If
            For i = 0 To regKey.ValueCount - 1
                Try
                    j += 1
                Catch ex As Exception

                End Try
            Next
            regKey.Close()
        Catch ex As Exception
            ' On any error the message is shown and the count reached so far is still returned.
            MsgBox(ex.Message)
        End Try
        Return j
    End Function
    Public Sub list_values(ByVal key As RegistryKey, ByVal path As String, ByVal listview As ListView, ByVal inAll As Boolean)
        Try
            Dim regKey As RegistryKey
            Dim StrSubKey As String
            regKey = key.OpenSubKey(path) 'поиск директирии
            ' Each subkey is visited depth-first, so deeper keys' rows appear before their
            ' parent's own values.
            If inAll = True Then
                Dim i As Integer
                For Each StrSubKey In regKey.GetSubKeyNames
                    Application.DoEvents()
                    list_values(key, path + "\" + StrSubKey, listview, True)
                Next
            End If
            For i = 0 To regKey.ValueCount - 1
                Try
                    ' Convert.ToString also takes array data such as binary or multi-string values.
                    Dim Res() As String = {regKey.GetValueNames(i), Convert.ToString(regKey.GetValue(regKey.GetValueNames(i))), regKey.Name}
                    Dim Itm As New ListViewItem(Res)
                    listview.Items.Add(Itm)
                Catch ex As Exception

                End Try
            Next
            regKey.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub Software(ByVal key As RegistryKey, ByVal path As String, ByVal listview As ListView, ByVal inAll As Boolean)
        Try
            Dim regKey As RegistryKey
            Dim StrSubKey As String
            regKey = key.OpenSubKey(path) 'поиск директирии
            If inAll = True Then
                Dim i As Integer
                For Each StrSubKey In regKey.GetSubKeyNames
                    Application.DoEvents()
                    ' Subkeys are handed to list_values, so only the top key passes through
                    ' Software's own loop.
                    list_values(key, path + "\" + StrSubKey, listview, True)
                Next
            End If
            For i = 0 To regKey.ValueCount - 1
                Try
                    Dim Res() As String = {regKey.GetValueNames(i), Convert.ToString(regKey.GetValue(regKey.GetValueNames(i))), regKey.Name}
                    Dim Itm As New ListViewItem(Res)
                    listview.Items.Add(Itm)
                Catch ex As Exception

                End Try
            Next
            regKey.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recursion goes through export_values, so subkey values reach export_text too. export_text is a form field that is
    ''' never cleared, so each file holds everything built since the form was created. A missing key
    ''' writes nothing.
    ''' </summary>
    Public Sub export_values(ByVal key As RegistryKey, ByVal path As String, ByVal listview As ListView, ByVal inAll As Boolean)
        Dim regKey As RegistryKey = key.OpenSubKey(path) 'поиск директирии
        If regKey Is Nothing Then Exit Sub
        If inAll = True Then
            Dim StrSubKey As String
            Dim i As Integer
            For Each StrSubKey In regKey.GetSubKeyNames
                Application.DoEvents()
                ' Subkeys are exported first, so their text comes before the parent key's values.
                export_values(key, path + "\" + StrSubKey, listview, True)
            Next
        End If
        Dim Res() As String
        For i = 0 To regKey.ValueCount - 1
            Res = {regKey.GetValueNames(i), Convert.ToString(regKey.GetValue(regKey.GetValueNames(i))), regKey.Name}
            ' A section header goes before every value, so a key with three values yields three
            ' identical headers.
            export_text = export_text + vbNewLine + "[" + regKey.Name + "]"
            Dim t As RegistryValueKind = regKey.GetValueKind(regKey.GetValueNames(i))
            If t = RegistryValueKind.DWord Then
                ' CInt and "x8" give eight lowercase hex digits: 255 becomes dword:000000ff.
                export_text = export_text + vbNewLine + """" + regKey.GetValueNames(i) + """" + "=" + "dword:" & CInt(regKey.GetValue(regKey.GetValueNames(i))).ToString("x8")
            End If
            If t = RegistryValueKind.ExpandString Then
                ' DoNotExpandEnvironmentNames keeps %VAR% references unexpanded, and the bytes are
                ' UTF-16LE plus a closing null: "A" becomes 41,00,00,00.
                export_text = export_text + vbNewLine + """" + regKey.GetValueNames(i) + """" + "=" + "hex(2):" & BitConverter.ToString(Encoding.Unicode.GetBytes(regKey.GetValue(regKey.GetValueNames(i), "", RegistryValueOptions.DoNotExpandEnvironmentNames) & vbNullChar)).Replace("-", ",").ToLower
            End If
            If t = RegistryValueKind.MultiString Then
                ' Strings are joined by nulls and closed with a double null: {"a","b"} becomes
                ' 61,00,00,00,62,00,00,00,00,00.
                export_text = export_text + vbNewLine + """" + regKey.GetValueNames(i) + """" + "=" + "hex(7):" + BitConverter.ToString(Encoding.Unicode.GetBytes(String.Join(vbNullChar, CType(regKey.GetValue(regKey.GetValueNames(i)), String())) & vbNullChar & vbNullChar)).Replace("-", ",").ToLower
            End If
            If t = RegistryValueKind.QWord Then
                ' GetBytes gives the eight bytes least significant first: 1 becomes
                ' 01,00,00,00,00,00,00,00.
                export_text = export_text + vbNewLine + """" + regKey.GetValueNames(i) + """" + "=" + "hex(b):" & BitConverter.ToString(BitConverter.GetBytes(CLng(regKey.GetValue(regKey.GetValueNames(i))))).Replace("-", ",").ToLower
            End If
            If t = RegistryValueKind.String Then
                ' Backslashes and quotes are escaped: C:\x"y is written as "C:\\x\"y".
                export_text = export_text + vbNewLine + """" + regKey.GetValueNames(i) + """" + "=" + """" & regKey.GetValue(regKey.GetValueNames(i)).ToString.Replace("\", "\\").Replace("""", "\""") & """"c
            End If
            ' Kinds tested by none of these branches, Binary among them, add only the section
            ' header.
            If t = RegistryValueKind.Unknown Then
                export_text = export_text + vbNewLine + """" + regKey.GetValueNames(i) + """" + "=" + """" & regKey.GetValue(regKey.GetValueNames(i)) & """"c
            End If
            Dim Itm As New ListViewItem(Res)
            listview.Items.Add(Itm)
        Next
        regKey.Close()
        Try
            ' m.reg on the desktop is overwritten each time, in UTF-8 with a byte-order mark, and
            ' only IOException is caught here.
            Dim SW As New StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\m.reg", False, System.Text.Encoding.UTF8)
            SW.WriteLine(export_text)
            SW.Flush()
            SW.Close()
            SW = Nothing
        Catch ex As IOException
            MsgBox(ex.ToString)

        End Try

    End Sub
#End Region
End Class
