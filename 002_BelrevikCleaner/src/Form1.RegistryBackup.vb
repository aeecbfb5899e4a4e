' Appends one registry key or value to the form's shared text buffer belrevik_reg_file, in a line
' format of its own. The caller passes a hive and a full path that starts with that hive's root
' name, such as "HKEY_CURRENT_USER\Software\X". The method picks the matching root from
' Microsoft.Win32.Registry, strips the root name, reads the value's kind and data, and appends
' tagged lines. Repeated calls add entries in call order. The timestamp is added only while the
' buffer holds nothing but the version line.
#Region "Imports"

Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Methods"

#Region "Registry"

    ''' <summary>
    ''' Save the reg file.
    ''' </summary>
    ''' <param name="hive">The registry hive.</param>
    ''' <param name="path">The registry path.</param>
    ''' <param name="value_name">The registry value name if exist.</param>
    Private Sub belrevik_reg_file_save(ByVal hive As RegistryHive, ByVal path As String, Optional ByVal value_name As String = Nothing)
        ' Only appends to belrevik_reg_file; nothing here writes to disk. The date goes in only while
        ' the buffer still holds exactly the version line, so the first call stamps it and later
        ' calls into the same buffer do not. Each entry is a "{path}" line and a "[name]" line,
        ' then, for a named value, a "!Kind" tag line and one data line.
        If belrevik_reg_file = "Belrevik Registry Editor Version 1.00" Then belrevik_reg_file += vbNewLine & Date.Now
        ' Each of the seven blocks tests hive against a different RegistryHive member, so at most
        ' one block runs per call. Changing path inside a block cannot affect the later tests. The
        ' path must begin with the matching root name and a backslash, because each block removes
        ' a fixed number of leading characters before opening the key.
        If hive = RegistryHive.CurrentUser Then
            ' The braces line keeps the full path, root name included, because the root is
            ' stripped only further down. A call for "HKEY_CURRENT_USER\Software\X" writes
            ' "{HKEY_CURRENT_USER\Software\X}".
            belrevik_reg_file += vbNewLine + "{" + path + "}"
            ' String concatenation treats Nothing as empty, so a key-only call writes "[]",
            ' exactly as the unnamed default value does. The two cases differ only in whether a
            ' "!Kind" line follows.
            belrevik_reg_file += vbNewLine + "[" + value_name + "]"
            ' Only Nothing skips the value part; an empty name is the key's unnamed default value,
            ' which is exported like any other.
            If value_name IsNot Nothing Then
                ' Removes "HKEY_CURRENT_USER\" (18 characters), so "HKEY_CURRENT_USER\Software\X"
                ' becomes "Software\X", relative to Registry.CurrentUser. A path shorter than 18
                ' characters makes Remove throw ArgumentOutOfRangeException.
                path = path.Remove(0, 18)
                ' The key must exist, since OpenSubKey returns Nothing for a missing key and the
                ' call then throws. The key is opened read-only, as the value is only read.
                ' GetValueKind throws if the named value is absent.
                ' Kinds not listed below, such as None, add no tag or data line.
                Select Case Registry.CurrentUser.OpenSubKey(path).GetValueKind(value_name) ' Determine the key type.
                    ' Each Case appends a "!" tag named after the RegistryValueKind member, then
                    ' the data on the next line. A reader of the buffer has to use the tag to know
                    ' how to parse that data line.
                    Case RegistryValueKind.Binary '3
                        belrevik_reg_file += vbNewLine + "!Binary"
                        ' Bytes are written in decimal and joined by commas. bytes_text starts as
                        ' Nothing, so no comma goes before the first byte: {1, 255, 16} gives
                        ' "1,255,16". An empty array leaves an empty data line.
                        Dim bytes As Byte() = Registry.CurrentUser.OpenSubKey(path).GetValue(value_name) : Dim bytes_text As String
                        For index = 0 To bytes.Count - 1
                            If Not bytes_text = Nothing Then bytes_text += ","
                            ' The & operator turns each Byte into decimal text, so a byte of hex
                            ' 0A becomes "10", not "0A".
                            bytes_text &= bytes(index)
                        Next
                        belrevik_reg_file += vbNewLine + bytes_text
                    Case RegistryValueKind.DWord '4
                        belrevik_reg_file += vbNewLine + "!DWord"
                        ' A REG_DWORD arrives as a signed Integer, so & writes signed decimal. Hex
                        ' FFFFFFFF is written "-1", and hex 80000000 is written "-2147483648".
                        belrevik_reg_file &= vbNewLine & Registry.CurrentUser.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.ExpandString '2
                        belrevik_reg_file += vbNewLine + "!ExpandString"
                        ' GetValue without options expands environment variables, so the data line
                        ' holds the expanded text. A value "%SystemRoot%\x" is written with
                        ' %SystemRoot% replaced by its current value.
                        belrevik_reg_file &= vbNewLine & Registry.CurrentUser.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.MultiString '7
                        belrevik_reg_file += vbNewLine + "!MultiString"
                        ' A REG_MULTI_SZ arrives as a String array, which can be held as Object()
                        ' through array covariance.
                        Dim strings As Object() = Registry.CurrentUser.OpenSubKey(path).GetValue(value_name) : Dim strings_text As String
                        ' For an empty array strings_text stays Nothing and the data line is
                        ' empty. An array holding one empty string gives ";" instead, so the two
                        ' cases stay distinct.
                        If strings.Count > 0 Then
                            For index = 0 To strings.Count - 1
                                For index2 = 0 To strings(index).ToString.Length - 1
                                    ' Each character is written as its decimal UTF-16 code from
                                    ' AscW, followed by a comma. Commas or semicolons inside the
                                    ' strings therefore cannot clash with the separators. For
                                    ' {"ab", "", "c"}, the result is "97,98;;99;".
                                    strings_text += AscW(strings(index).ToString.Chars(index2)) & ","
                                Next
                                ' Drops the comma after the last code of the current string (an empty
                                ' string has none) before its ";" is added.
                                If strings(index).ToString.Length > 0 Then strings_text = strings_text.Remove(strings_text.Length - 1, 1)
                                ' Every string, the last one included, ends with ";", so the
                                ' number of semicolons equals the number of strings.
                                strings_text += ";"
                            Next
                        End If
                        belrevik_reg_file += vbNewLine + strings_text
                    Case RegistryValueKind.QWord '11
                        belrevik_reg_file += vbNewLine + "!QWord"
                        ' A REG_QWORD arrives as a Long and is written in signed decimal, as the
                        ' DWord case is.
                        belrevik_reg_file &= vbNewLine & Registry.CurrentUser.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.String '1
                        belrevik_reg_file += vbNewLine + "!String"
                        ' The string is written as-is, with no escaping.
                        belrevik_reg_file &= vbNewLine & Registry.CurrentUser.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.Unknown '0
                        belrevik_reg_file += vbNewLine + "!Unknown"
                        ' The data goes through the same & conversion as the DWord and QWord
                        ' cases, with no per-byte handling like the Binary case has.
                        belrevik_reg_file &= vbNewLine & Registry.CurrentUser.OpenSubKey(path).GetValue(value_name)
                End Select
            End If
        End If
        ' Each hive block repeats the CurrentUser layout and runs only when hive matches it. The
        ' "{...}" line is again written before the prefix is stripped.
        If hive = RegistryHive.ClassesRoot Then
            ' ClassesRoot follows the CurrentUser layout. Its root name "HKEY_CLASSES_ROOT\" is
            ' also 18 characters long.
            belrevik_reg_file += vbNewLine + "{" + path + "}"
            belrevik_reg_file += vbNewLine + "[" + value_name + "]"
            If value_name IsNot Nothing Then
                ' Removes "HKEY_CLASSES_ROOT\", so "HKEY_CLASSES_ROOT\.txt" becomes ".txt".
                path = path.Remove(0, 18)
                Select Case Registry.ClassesRoot.OpenSubKey(path).GetValueKind(value_name) ' Determine the key type.
                    Case RegistryValueKind.Binary '3
                        belrevik_reg_file += vbNewLine + "!Binary"
                        Dim bytes As Byte() = Registry.ClassesRoot.OpenSubKey(path).GetValue(value_name) : Dim bytes_text As String
                        For index = 0 To bytes.Count - 1
                            ' A leading zero byte still sets bytes_text to "0", which is not
                            ' empty, so {0, 0} is written "0,0" with its comma.
                            If Not bytes_text = Nothing Then bytes_text += ","
                            bytes_text &= bytes(index)
                        Next
                        belrevik_reg_file += vbNewLine + bytes_text
                    Case RegistryValueKind.DWord '4
                        belrevik_reg_file += vbNewLine + "!DWord"
                        belrevik_reg_file &= vbNewLine & Registry.ClassesRoot.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.ExpandString '2
                        belrevik_reg_file += vbNewLine + "!ExpandString"
                        belrevik_reg_file &= vbNewLine & Registry.ClassesRoot.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.MultiString '7
                        belrevik_reg_file += vbNewLine + "!MultiString"
                        Dim strings As Object() = Registry.ClassesRoot.OpenSubKey(path).GetValue(value_name) : Dim strings_text As String
                        If strings.Count > 0 Then
                            For index = 0 To strings.Count - 1
                                For index2 = 0 To strings(index).ToString.Length - 1
                                    ' A character outside the Basic Multilingual Plane is stored
                                    ' as two Chars, so AscW yields two numbers for it, one per
                                    ' UTF-16 code unit.
                                    strings_text += AscW(strings(index).ToString.Chars(index2)) & ","
                                Next
                                If strings(index).ToString.Length > 0 Then strings_text = strings_text.Remove(strings_text.Length - 1, 1)
                                strings_text += ";"
                            Next
                        End If
                        belrevik_reg_file += vbNewLine + strings_text
                    Case RegistryValueKind.QWord '11
                        belrevik_reg_file += vbNewLine + "!QWord"
                        ' Only the value's decimal text follows the tag. Its width (32 or 64 bits)
                        ' is known only from the "!QWord" or "!DWord" tag.
                        belrevik_reg_file &= vbNewLine & Registry.ClassesRoot.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.String '1
                        belrevik_reg_file += vbNewLine + "!String"
                        belrevik_reg_file &= vbNewLine & Registry.ClassesRoot.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.Unknown '0
                        belrevik_reg_file += vbNewLine + "!Unknown"
                        belrevik_reg_file &= vbNewLine & Registry.ClassesRoot.OpenSubKey(path).GetValue(value_name)
                End Select
            End If
        End If
        ' CurrentConfig follows the same layout, but its root name is longer.
        If hive = RegistryHive.CurrentConfig Then
            belrevik_reg_file += vbNewLine + "{" + path + "}"
            belrevik_reg_file += vbNewLine + "[" + value_name + "]"
            If value_name IsNot Nothing Then
                ' Removes "HKEY_CURRENT_CONFIG\" (20 characters), so
                ' "HKEY_CURRENT_CONFIG\Software" becomes "Software".
                path = path.Remove(0, 20)
                Select Case Registry.CurrentConfig.OpenSubKey(path).GetValueKind(value_name) ' Determine the key type.
                    Case RegistryValueKind.Binary '3
                        belrevik_reg_file += vbNewLine + "!Binary"
                        Dim bytes As Byte() = Registry.CurrentConfig.OpenSubKey(path).GetValue(value_name) : Dim bytes_text As String
                        For index = 0 To bytes.Count - 1
                            ' The comparison with Nothing is also true for an empty string, so
                            ' only the first appended byte goes without a comma.
                            If Not bytes_text = Nothing Then bytes_text += ","
                            bytes_text &= bytes(index)
                        Next
                        belrevik_reg_file += vbNewLine + bytes_text
                    Case RegistryValueKind.DWord '4
                        belrevik_reg_file += vbNewLine + "!DWord"
                        belrevik_reg_file &= vbNewLine & Registry.CurrentConfig.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.ExpandString '2
                        belrevik_reg_file += vbNewLine + "!ExpandString"
                        belrevik_reg_file &= vbNewLine & Registry.CurrentConfig.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.MultiString '7
                        belrevik_reg_file += vbNewLine + "!MultiString"
                        Dim strings As Object() = Registry.CurrentConfig.OpenSubKey(path).GetValue(value_name) : Dim strings_text As String
                        If strings.Count > 0 Then
                            For index = 0 To strings.Count - 1
                                For index2 = 0 To strings(index).ToString.Length - 1
                                    strings_text += AscW(strings(index).ToString.Chars(index2)) & ","
                                Next
                                ' Every appended code ends with ",", so dropping one character
                                ' removes just that trailing comma. "x" gives "120," and then
                                ' "120".
                                If strings(index).ToString.Length > 0 Then strings_text = strings_text.Remove(strings_text.Length - 1, 1)
                                strings_text += ";"
                            Next
                        End If
                        belrevik_reg_file += vbNewLine + strings_text
                    Case RegistryValueKind.QWord '11
                        belrevik_reg_file += vbNewLine + "!QWord"
                        belrevik_reg_file &= vbNewLine & Registry.CurrentConfig.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.String '1
                        belrevik_reg_file += vbNewLine + "!String"
                        belrevik_reg_file &= vbNewLine & Registry.CurrentConfig.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.Unknown '0
                        belrevik_reg_file += vbNewLine + "!Unknown"
                        belrevik_reg_file &= vbNewLine & Registry.CurrentConfig.OpenSubKey(path).GetValue(value_name)
                End Select
            End If
        End If
        ' DynData follows the same layout, with the shorter prefix removed below.
        If hive = RegistryHive.DynData Then
            belrevik_reg_file += vbNewLine + "{" + path + "}"
            belrevik_reg_file += vbNewLine + "[" + value_name + "]"
            If value_name IsNot Nothing Then
                ' Strips "HKEY_DYN_DATA\" (14 characters).
                path = path.Remove(0, 14)
                Select Case Registry.DynData.OpenSubKey(path).GetValueKind(value_name) ' Determine the key type.
                    Case RegistryValueKind.Binary '3
                        belrevik_reg_file += vbNewLine + "!Binary"
                        Dim bytes As Byte() = Registry.DynData.OpenSubKey(path).GetValue(value_name) : Dim bytes_text As String
                        For index = 0 To bytes.Count - 1
                            If Not bytes_text = Nothing Then bytes_text += ","
                            bytes_text &= bytes(index)
                        Next
                        belrevik_reg_file += vbNewLine + bytes_text
                    Case RegistryValueKind.DWord '4
                        belrevik_reg_file += vbNewLine + "!DWord"
                        belrevik_reg_file &= vbNewLine & Registry.DynData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.ExpandString '2
                        belrevik_reg_file += vbNewLine + "!ExpandString"
                        belrevik_reg_file &= vbNewLine & Registry.DynData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.MultiString '7
                        belrevik_reg_file += vbNewLine + "!MultiString"
                        Dim strings As Object() = Registry.DynData.OpenSubKey(path).GetValue(value_name) : Dim strings_text As String
                        If strings.Count > 0 Then
                            For index = 0 To strings.Count - 1
                                For index2 = 0 To strings(index).ToString.Length - 1
                                    strings_text += AscW(strings(index).ToString.Chars(index2)) & ","
                                Next
                                ' A single string "a;b" is written "97,59,98;". Its own semicolon
                                ' becomes 59 and cannot be mistaken for a terminator.
                                If strings(index).ToString.Length > 0 Then strings_text = strings_text.Remove(strings_text.Length - 1, 1)
                                strings_text += ";"
                            Next
                        End If
                        belrevik_reg_file += vbNewLine + strings_text
                    Case RegistryValueKind.QWord '11
                        belrevik_reg_file += vbNewLine + "!QWord"
                        belrevik_reg_file &= vbNewLine & Registry.DynData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.String '1
                        belrevik_reg_file += vbNewLine + "!String"
                        belrevik_reg_file &= vbNewLine & Registry.DynData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.Unknown '0
                        belrevik_reg_file += vbNewLine + "!Unknown"
                        belrevik_reg_file &= vbNewLine & Registry.DynData.OpenSubKey(path).GetValue(value_name)
                End Select
            End If
        End If
        ' LocalMachine follows the same layout.
        If hive = RegistryHive.LocalMachine Then
            belrevik_reg_file += vbNewLine + "{" + path + "}"
            belrevik_reg_file += vbNewLine + "[" + value_name + "]"
            If value_name IsNot Nothing Then
                ' Removes "HKEY_LOCAL_MACHINE\" (19 characters), so
                ' "HKEY_LOCAL_MACHINE\SOFTWARE\X" becomes "SOFTWARE\X".
                path = path.Remove(0, 19)
                Select Case Registry.LocalMachine.OpenSubKey(path).GetValueKind(value_name) ' Determine the key type.
                    Case RegistryValueKind.Binary '3
                        belrevik_reg_file += vbNewLine + "!Binary"
                        Dim bytes As Byte() = Registry.LocalMachine.OpenSubKey(path).GetValue(value_name) : Dim bytes_text As String
                        For index = 0 To bytes.Count - 1
                            If Not bytes_text = Nothing Then bytes_text += ","
                            bytes_text &= bytes(index)
                        Next
                        belrevik_reg_file += vbNewLine + bytes_text
                    Case RegistryValueKind.DWord '4
                        belrevik_reg_file += vbNewLine + "!DWord"
                        ' A DWord of 1 is written "1" on the line after "!DWord".
                        belrevik_reg_file &= vbNewLine & Registry.LocalMachine.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.ExpandString '2
                        belrevik_reg_file += vbNewLine + "!ExpandString"
                        belrevik_reg_file &= vbNewLine & Registry.LocalMachine.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.MultiString '7
                        belrevik_reg_file += vbNewLine + "!MultiString"
                        Dim strings As Object() = Registry.LocalMachine.OpenSubKey(path).GetValue(value_name) : Dim strings_text As String
                        If strings.Count > 0 Then
                            For index = 0 To strings.Count - 1
                                For index2 = 0 To strings(index).ToString.Length - 1
                                    strings_text += AscW(strings(index).ToString.Chars(index2)) & ","
                                Next
                                If strings(index).ToString.Length > 0 Then strings_text = strings_text.Remove(strings_text.Length - 1, 1)
                                strings_text += ";"
                            Next
                        End If
                        belrevik_reg_file += vbNewLine + strings_text
                    Case RegistryValueKind.QWord '11
                        belrevik_reg_file += vbNewLine + "!QWord"
                        belrevik_reg_file &= vbNewLine & Registry.LocalMachine.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.String '1
                        belrevik_reg_file += vbNewLine + "!String"
                        belrevik_reg_file &= vbNewLine & Registry.LocalMachine.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.Unknown '0
                        belrevik_reg_file += vbNewLine + "!Unknown"
                        belrevik_reg_file &= vbNewLine & Registry.LocalMachine.OpenSubKey(path).GetValue(value_name)
                End Select
            End If
        End If
        ' PerformanceData follows the same layout, with the prefix length noted below.
        If hive = RegistryHive.PerformanceData Then
            belrevik_reg_file += vbNewLine + "{" + path + "}"
            belrevik_reg_file += vbNewLine + "[" + value_name + "]"
            If value_name IsNot Nothing Then
                ' Strips "HKEY_PERFORMANCE_DATA\" (22 characters).
                path = path.Remove(0, 22)
                Select Case Registry.PerformanceData.OpenSubKey(path).GetValueKind(value_name) ' Determine the key type.
                    Case RegistryValueKind.Binary '3
                        belrevik_reg_file += vbNewLine + "!Binary"
                        Dim bytes As Byte() = Registry.PerformanceData.OpenSubKey(path).GetValue(value_name) : Dim bytes_text As String
                        For index = 0 To bytes.Count - 1
                            If Not bytes_text = Nothing Then bytes_text += ","
                            bytes_text &= bytes(index)
                        Next
                        belrevik_reg_file += vbNewLine + bytes_text
                    Case RegistryValueKind.DWord '4
                        belrevik_reg_file += vbNewLine + "!DWord"
                        belrevik_reg_file &= vbNewLine & Registry.PerformanceData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.ExpandString '2
                        belrevik_reg_file += vbNewLine + "!ExpandString"
                        belrevik_reg_file &= vbNewLine & Registry.PerformanceData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.MultiString '7
                        belrevik_reg_file += vbNewLine + "!MultiString"
                        Dim strings As Object() = Registry.PerformanceData.OpenSubKey(path).GetValue(value_name) : Dim strings_text As String
                        If strings.Count > 0 Then
                            For index = 0 To strings.Count - 1
                                For index2 = 0 To strings(index).ToString.Length - 1
                                    ' Codes are appended in character order, so reading them back
                                    ' in order and converting each with ChrW rebuilds the string.
                                    strings_text += AscW(strings(index).ToString.Chars(index2)) & ","
                                Next
                                If strings(index).ToString.Length > 0 Then strings_text = strings_text.Remove(strings_text.Length - 1, 1)
                                strings_text += ";"
                            Next
                        End If
                        belrevik_reg_file += vbNewLine + strings_text
                    Case RegistryValueKind.QWord '11
                        belrevik_reg_file += vbNewLine + "!QWord"
                        belrevik_reg_file &= vbNewLine & Registry.PerformanceData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.String '1
                        belrevik_reg_file += vbNewLine + "!String"
                        belrevik_reg_file &= vbNewLine & Registry.PerformanceData.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.Unknown '0
                        belrevik_reg_file += vbNewLine + "!Unknown"
                        belrevik_reg_file &= vbNewLine & Registry.PerformanceData.OpenSubKey(path).GetValue(value_name)
                End Select
            End If
        End If
        ' Users has the shortest root name of the seven hives.
        If hive = RegistryHive.Users Then
            belrevik_reg_file += vbNewLine + "{" + path + "}"
            belrevik_reg_file += vbNewLine + "[" + value_name + "]"
            If value_name IsNot Nothing Then
                ' Removes "HKEY_USERS\" (11 characters), so "HKEY_USERS\.DEFAULT\Control Panel"
                ' becomes ".DEFAULT\Control Panel".
                path = path.Remove(0, 11)
                Select Case Registry.Users.OpenSubKey(path).GetValueKind(value_name) ' Determine the key type.
                    Case RegistryValueKind.Binary '3
                        belrevik_reg_file += vbNewLine + "!Binary"
                        Dim bytes As Byte() = Registry.Users.OpenSubKey(path).GetValue(value_name) : Dim bytes_text As String
                        For index = 0 To bytes.Count - 1
                            If Not bytes_text = Nothing Then bytes_text += ","
                            bytes_text &= bytes(index)
                        Next
                        belrevik_reg_file += vbNewLine + bytes_text
                    Case RegistryValueKind.DWord '4
                        belrevik_reg_file += vbNewLine + "!DWord"
                        belrevik_reg_file &= vbNewLine & Registry.Users.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.ExpandString '2
                        belrevik_reg_file += vbNewLine + "!ExpandString"
                        belrevik_reg_file &= vbNewLine & Registry.Users.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.MultiString '7
                        belrevik_reg_file += vbNewLine + "!MultiString"
                        Dim strings As Object() = Registry.Users.OpenSubKey(path).GetValue(value_name) : Dim strings_text As String
                        If strings.Count > 0 Then
                            For index = 0 To strings.Count - 1
                                For index2 = 0 To strings(index).ToString.Length - 1
                                    strings_text += AscW(strings(index).ToString.Chars(index2)) & ","
                                Next
                                ' An empty string appends no codes. Removing a character here
                                ' would eat the ";" of the previous string, which is why the
                                ' length check is needed.
                                If strings(index).ToString.Length > 0 Then strings_text = strings_text.Remove(strings_text.Length - 1, 1)
                                strings_text += ";"
                            Next
                        End If
                        belrevik_reg_file += vbNewLine + strings_text
                    Case RegistryValueKind.QWord '11
                        belrevik_reg_file += vbNewLine + "!QWord"
                        belrevik_reg_file &= vbNewLine & Registry.Users.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.String '1
                        belrevik_reg_file += vbNewLine + "!String"
                        belrevik_reg_file &= vbNewLine & Registry.Users.OpenSubKey(path).GetValue(value_name)
                    Case RegistryValueKind.Unknown '0
                        belrevik_reg_file += vbNewLine + "!Unknown"
                        ' This is the last possible append for the call. Afterwards the buffer
                        ' ends with this entry's data line, or with its "[...]" line if no value
                        ' part was written.
                        belrevik_reg_file &= vbNewLine & Registry.Users.OpenSubKey(path).GetValue(value_name)
                End Select
            End If
        End If
    End Sub

#End Region

#End Region

End Class
