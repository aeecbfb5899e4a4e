Imports System.IO
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Declare Function SHEmptyRecycleBin Lib "shell32.dll" (ByVal hwnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As RecycleFlags) As UInt32

    Private Enum RecycleFlags As UInteger
        SHRB_NOCONFIRMATION = &H1
        SHRB_NOPROGRESSUI = &H2
        SHRB_NOSOUND = &H4
    End Enum

    ''' <summary>
    ''' Starts dragging the borderless window: Form1_MouseMove keeps it at this offset from the cursor until
    ''' Form1_MouseUp.
    ''' </summary>
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            mouseOffset = New Point(Location.X - MousePosition.X, Location.Y - MousePosition.Y)
            isMouseDown = True
        End If
    End Sub

    ''' <summary>
    ''' True only when more than the given number of days has passed: with 7, an age of 8 days returns True and 7
    ''' days returns False.
    ''' </summary>
    Private Function minimum_time(ByVal date_ As Date, ByVal максимальное_количество_дней As UInt16) As Boolean
        If DateDiff(DateInterval.DayOfYear, date_, Date.UtcNow) > максимальное_количество_дней Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The icon of a program file for a "file,index" group image. Windows Forms gives the file's own icon only, so
    ''' index is not used.
    ''' </summary>
    Private Function GetIcon(ByVal file As String, ByVal index As String) As Icon
        Return Icon.ExtractAssociatedIcon(Environment.ExpandEnvironmentVariables(file))
    End Function

#Region "Registry search and restore"

    ''' <summary>
    ''' Lists the invalid registry entries that the base describes. A "$" line opens a category (a Registry list.lng
    ''' index or a text), searched only when its check box is on; each following line names a key whose named values,
    ''' in it and its subkeys, are invalid when they point at a file or folder that does not exist. Entries in
    ''' Keys exception.mfebase are left out.
    ''' </summary>
    Private Sub belrevik_cleaner_core(ByVal base As String, ByVal listview As ListView)
        Dim category As Integer = -1
        Dim category_text As String = ""
        For Each line As String In File.ReadAllLines(base)
            If line.StartsWith("$") Then
                category += 1
                category_text = line.Remove(0, 1)
                If IsNumeric(category_text) AndAlso category_text < file_registry_lng.Count Then category_text = file_registry_lng(category_text)
                Continue For
            End If
            If category < 0 OrElse category >= category_checked.Count OrElse Not category_checked(category) Then Continue For
            Dim regKey As RegistryKey = open_key(line, False)
            If regKey IsNot Nothing Then find_invalid(regKey, line, category_text, listview)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Lists the key's invalid values under key_name, the key's full name as the base writes it.</summary>
    Private Sub find_invalid(ByVal regKey As RegistryKey, ByVal key_name As String, ByVal category_text As String, ByVal listview As ListView)
        ' Registry names are compared without case, as Windows does.
        If keys_exception.Contains(key_name, StringComparer.OrdinalIgnoreCase) Then Exit Sub
        ' A key whose unnamed default value names a missing program (App Paths) is one whole-key row, cleaned with
        ' all that it holds.
        Dim default_data As String = TryCast(regKey.GetValue(""), String)
        If missing_path(default_data) Then
            listview.Items.Add(New ListViewItem({category_text, key_name, ""}) With {.Tag = default_data, .Checked = True})
            Exit Sub
        End If
        For Each name As String In regKey.GetValueNames()
            ' The unnamed default value stands for the whole key in the list, so it is not offered alone.
            If name = "" OrElse keys_exception.Contains(key_name & "±" & name, StringComparer.OrdinalIgnoreCase) Then Continue For
            Dim data As String = TryCast(regKey.GetValue(name), String)
            If Not missing_path(data) Then Continue For
            Dim row As New ListViewItem({category_text, key_name, name})
            row.Tag = data
            row.Checked = True
            listview.Items.Add(row)
        Next
        For Each sub_name As String In regKey.GetSubKeyNames()
            Dim sub_key As RegistryKey = regKey.OpenSubKey(sub_name)
            If sub_key IsNot Nothing Then find_invalid(sub_key, key_name & "\" & sub_name, category_text, listview)
        Next
    End Sub

    ''' <summary>
    ''' True when the data is a full path (the program part of a command line) to no file or folder.
    ''' </summary>
    Private Function missing_path(ByVal data As String) As Boolean
        If String.IsNullOrEmpty(data) Then Return False
        Dim path As String = data.Trim()
        If path.StartsWith("""") Then
            If path.IndexOf(""""c, 1) < 0 Then Return False
            path = path.Substring(1, path.IndexOf(""""c, 1) - 1)
        ElseIf path.IndexOf(" /") > 0 Then
            path = path.Remove(path.IndexOf(" /"))
        End If
        Try
            If Not IO.Path.IsPathRooted(path) Then Return False
        Catch ex As ArgumentException
            Return False
        End Try
        Return Not File.Exists(path) AndAlso Not Directory.Exists(path)
    End Function

    ''' <summary>
    ''' Opens (or creates) a key given by its full name, "HKEY_CURRENT_USER\Software\...".
    ''' </summary>
    Private Function open_key(ByVal full_name As String, ByVal create As Boolean) As RegistryKey
        Dim root As String = full_name.Split("\"c)(0)
        Dim path As String = If(full_name.Length > root.Length, full_name.Remove(0, root.Length + 1), "")
        Dim hive As RegistryKey
        Select Case root
            Case "HKEY_CURRENT_USER" : hive = Registry.CurrentUser
            Case "HKEY_LOCAL_MACHINE" : hive = Registry.LocalMachine
            Case "HKEY_CLASSES_ROOT" : hive = Registry.ClassesRoot
            Case "HKEY_USERS" : hive = Registry.Users
            Case "HKEY_CURRENT_CONFIG" : hive = Registry.CurrentConfig
            Case Else : Return Nothing
        End Select
        If create Then Return hive.CreateSubKey(path)
        Return hive.OpenSubKey(path)
    End Function

    ''' <summary>
    ''' Fills str_allKeys_files with a record for the key and each of its values, and with those of its subkeys when
    ''' inAll: records are split by carriage returns and read as the key's full name, "±", and the value name (empty
    ''' for the key itself), the form that clean_registry_entries passes on to belrevik_reg_file_save.
    ''' </summary>
    Private Sub allKeys_files(ByVal key As RegistryKey, ByVal path As String, ByVal inAll As Boolean)
        str_allKeys_files = ""
        add_key_records(key.OpenSubKey(path), inAll)
    End Sub

    Private Sub add_key_records(ByVal regKey As RegistryKey, ByVal inAll As Boolean)
        If Not str_allKeys_files = "" Then str_allKeys_files &= Chr(13)
        str_allKeys_files &= regKey.Name & "±"
        For Each name As String In regKey.GetValueNames()
            If Not name = "" Then str_allKeys_files &= Chr(13) & regKey.Name & "±" & name
        Next
        If inAll Then
            For Each sub_name As String In regKey.GetSubKeyNames()
                add_key_records(regKey.OpenSubKey(sub_name), True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restores a backup that belrevik_reg_file_save wrote: after the version and date lines, "{key}" and "[name]"
    ''' lines, and for a value a "!Kind" line and its data. Each key is made again, and each value written with its
    ''' kind. Both callers pass mode 0: the whole file is restored.
    ''' </summary>
    Public Sub belrevik_reg_file_open(ByVal file_name As String, ByVal mode As Integer)
        Dim lines() As String = File.ReadAllLines(file_name)
        Dim key As String = Nothing
        Dim name As String = Nothing
        Dim n As Integer = 2
        While n < lines.Count
            Dim line As String = lines(n)
            If line.StartsWith("{") AndAlso line.EndsWith("}") Then
                key = line.Substring(1, line.Length - 2)
                open_key(key, True)
            ElseIf line.StartsWith("[") AndAlso line.EndsWith("]") Then
                name = line.Substring(1, line.Length - 2)
            ElseIf line.StartsWith("!") AndAlso n + 1 < lines.Count Then
                n += 1
                Dim kind As RegistryValueKind = [Enum].Parse(GetType(RegistryValueKind), line.Remove(0, 1))
                Select Case kind
                    Case RegistryValueKind.Binary
                        Registry.SetValue(key, name, lines(n).Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(b) CByte(b)).ToArray(), kind)
                    Case RegistryValueKind.MultiString
                        ' Each string ends in ";", so the piece after the last one is dropped; an empty string stays.
                        Dim parts As String() = lines(n).Split(";"c)
                        Dim strings As String() = parts.Take(parts.Length - 1).Select(
                            Function(s) New String(s.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(c) ChrW(CInt(c))).ToArray())).ToArray()
                        Registry.SetValue(key, name, strings, kind)
                    Case RegistryValueKind.DWord
                        Registry.SetValue(key, name, CInt(lines(n)), kind)
                    Case RegistryValueKind.QWord
                        Registry.SetValue(key, name, CLng(lines(n)), kind)
                    Case RegistryValueKind.Unknown
                        Registry.SetValue(key, name, lines(n), RegistryValueKind.String)
                    Case Else
                        Registry.SetValue(key, name, lines(n), kind)
                End Select
            End If
            n += 1
        End While
    End Sub

#End Region

    ''' <summary>
    ''' Lists the files that the files base describes for the programs whose check boxes are on. A row's fields,
    ''' split on "?", are the program (a Program list.lng index or a name), its folder (with environment variables),
    ''' the file pattern, "1" to search the subfolders too, and the group key. Files in file.mfebase are left out.
    ''' </summary>
    Private Sub belrevik_file_core(ByVal base As String, ByVal listview As ListView)
        Dim rows() As String = File.ReadAllLines(base)
        For f As Integer = 0 To rows.Count - 1
            If f >= program_list_boolean.Count OrElse Not program_list_boolean(f) Then Continue For
            Dim bd() As String = rows(f).Split("?")
            If IsNumeric(bd(0)) AndAlso bd(0) < program_list.Count Then bd(0) = program_list(bd(0))
            Dim folder_ As String = Environment.ExpandEnvironmentVariables(bd(1))
            If Not Directory.Exists(folder_) Then Continue For
            Dim files() As String
            Try
                files = Directory.GetFiles(folder_, bd(2), If(bd(3) = "1", SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
            Catch ex As Exception
                Continue For
            End Try
            For Each file_name As String In files
                If File_exception IsNot Nothing AndAlso File_exception.Contains(file_name) Then Continue For
                Dim info As New FileInfo(file_name)
                Dim row As New ListViewItem({bd(0), file_name, Math.Round(info.Length / 1024, 1) & " KB"})
                row.Tag = info.FullName & vbNewLine & info.LastWriteTime & vbNewLine & info.Length & " B"
                row.ToolTipText = file_name
                row.Checked = True
                listview.Items.Add(row)
            Next
            Application.DoEvents()
        Next
    End Sub
End Class
