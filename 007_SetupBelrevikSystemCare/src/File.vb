' Handles the installer's folders on disk. It deletes the setup folder named by Form1.setup_path,
' deletes two app data folders under the user's local application data, and builds the app data
' folder tree with its seed files. Both delete methods swallow every exception, so locked or
' missing folders fail silently, while create_app_data lets errors reach its caller. app_data_path
' is set once per instance and shared by delete_app_data and create_app_data.
Imports System.IO

Public Class File
    Dim app_data_path As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\belrevik"


    ''' <summary>
    ''' Form1.setup_path must be set before this call; the whole folder is removed recursively.
    ''' </summary>
    Public Sub delete_setup_folder()
        Try
            If Directory.Exists(Form1.setup_path) Then
                Directory.Delete(Form1.setup_path, True)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub delete_app_data()
        Try

            ' Both deletes share one Try, so a failure here also skips the belrevik folder.
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik_Search_for_duplicate_files") Then
                Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Belrevik_Search_for_duplicate_files", True)
            End If
            If Directory.Exists(app_data_path) Then
                Directory.Delete(app_data_path, True)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Sub create_app_data()
        ' CreateDirectory does nothing for folders that already exist, so repeated calls only
        ' rewrite the two files.
        Directory.CreateDirectory(app_data_path)
        Directory.CreateDirectory(app_data_path & "\Empty files are backup")
        Directory.CreateDirectory(app_data_path & "\Exception file")
        Directory.CreateDirectory(app_data_path & "\Registry backup")
        ' The vbNewLine elements become lines of their own, so WriteAllLines leaves blank lines
        ' between the four keys.
        Dim keys_exception() As String = {"HKEY_CURRENT_USER\Software\Classes\Local Settings\Software\Microsoft\Windows\Shell\MuiCache±LangID", vbNewLine, "HKEY_CLASSES_ROOT\CLSID\{B977CB2D-EC6E-4A8F-BFFE-D18682BB0D52}", vbNewLine, "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\install.exe", vbNewLine, "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\setup.exe"}
        IO.File.WriteAllLines(app_data_path & "\Exception file\Keys exception.mfebase", keys_exception)
        ' Creates an empty file, or empties an existing one.
        IO.File.WriteAllText(app_data_path & "\Exception file\file.mfebase", "")

    End Sub

End Class
