' Stops running copies of the installed program before setup continues. process_kill first tries
' nine fixed process names and kills only the first running instance of each. It then kills every
' instance of any process whose name matches an .exe file in Form1.setup_path. Each kill sits in
' its own Try, so a missing process or a refused kill never stops the rest.
Imports System.IO
Public Class Process_kill
    Private mass_list_process() As String
    ''' <summary>
    ''' GetFiles with "*.exe" looks only at the top level of the folder and returns full paths; with
    ''' no declared return type the result is an Object.
    ''' </summary>
    Private Function list_exe_files(ByVal path As String)
        Return Directory.GetFiles(path, "*.exe")
    End Function
    Public Sub process_kill()
        Try
            ' When no such process runs, the array is empty and indexing (0) throws; the empty
            ' Catch turns that into a no-op, and any second instance of the name keeps running.
            Process.GetProcessesByName("Belrevik Cleaner")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik clearing of memory")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik recovery point")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik Search for damaged shortcuts")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik Search for duplicate files")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik Search for empty files")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik Search for empty folders")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik Sort of mp3 files")(0).Kill()
        Catch ex As Exception

        End Try
        Try
            Process.GetProcessesByName("Belrevik System Care")(0).Kill()
        Catch ex As Exception

        End Try
        ' Also kills every instance of any process named like an .exe directly in setup_path. A
        ' process that can't be killed is skipped, and a missing folder means nothing is killed.
        Try
            Dim exe_files() As String
            exe_files = list_exe_files(Form1.setup_path)
            For i As Integer = 0 To exe_files.Count - 1
                ' Process names carry no extension, so a file "Belrevik Cleaner.exe" is looked up
                ' as "Belrevik Cleaner".
                Dim processes As Process() = Process.GetProcessesByName(Path.GetFileNameWithoutExtension(exe_files(i)))
                For x As Integer = 0 To processes.Count - 1
                    Try
                        processes(x).Kill()
                    Catch ex As Exception

                    End Try
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
