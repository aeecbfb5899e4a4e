Imports System.IO
Imports System.Text

''' <summary>Folders and files that the tests plant.</summary>
Public Module TestFiles
    Public Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "belrevik-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Writes a Shell Link (.lnk) file whose link info holds the target as its local base path.</summary>
    Public Sub WriteShortcut(ByVal lnkPath As String, ByVal target As String)
        Dim body As New List(Of Byte)
        Dim header(&H4B) As Byte
        BitConverter.GetBytes(&H4C).CopyTo(header, 0)
        BitConverter.GetBytes(&H2).CopyTo(header, 20) ' HasLinkInfo
        BitConverter.GetBytes(1).CopyTo(header, 60)
        body.AddRange(header)
        Dim volume As Byte() = New Byte(16) {}
        BitConverter.GetBytes(17).CopyTo(volume, 0)
        BitConverter.GetBytes(16).CopyTo(volume, 12)
        Dim basePath As Byte() = Encoding.Default.GetBytes(target & ChrW(0))
        Dim size As Integer = &H1C + volume.Length + basePath.Length + 1
        For Each v In New Integer() {size, &H1C, 1, &H1C, &H1C + volume.Length, 0, size - 1}
            body.AddRange(BitConverter.GetBytes(v))
        Next
        body.AddRange(volume)
        body.AddRange(basePath)
        body.Add(0)
        File.WriteAllBytes(lnkPath, body.ToArray())
    End Sub

    ''' <summary>Waits up to five seconds, or as many as given, for a file that another process writes.</summary>
    Public Sub WaitFor(ByVal file As String, Optional ByVal seconds As Integer = 5)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Not IO.File.Exists(file) AndAlso Date.Now < deadline
            Threading.Thread.Sleep(100)
        End While
        Threading.Thread.Sleep(200)
    End Sub

    ''' <summary>Raises a control's event through its protected On... method, as the mouse or keyboard does.</summary>
    Public Sub RaiseEvent_(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>Raises a control's Click as a mouse click does.</summary>
    Public Sub ClickOn(ByVal c As Control)
        RaiseEvent_(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>A field of the code under test that is not public, such as a control that a form creates.</summary>
    Public Function FieldOf(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return CType(owner.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(owner), T)
    End Function

    ''' <summary>Gives a program's start the command line arguments that a test wants (the runner's own are no switch).</summary>
    Public Sub SetArguments(ByVal application As Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase, ByVal ParamArray args As String())
        GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(application, New ObjectModel.ReadOnlyCollection(Of String)(args))
    End Sub
End Module

''' <summary>While it lives, answers every message box that the code under test shows, and keeps their texts.
''' A folder dialog is answered OK with Folder as the chosen folder.</summary>
Public Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public Folder As String
    Private ReadOnly answer As DialogResult
    Private WithEvents ticker As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        ticker.Start()
    End Sub

    Private Sub ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        For Each w As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim dialog = w.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If dialog IsNot Nothing AndAlso w.Visible AndAlso TypeOf dialog.GetValue(w) Is FolderBrowserDialog Then
                GetType(FolderBrowserDialog).GetField("selectedPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(dialog.GetValue(w), Folder)
                w.DialogResult = DialogResult.OK
            End If
            Dim text = w.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text Is Nothing OrElse Not w.Visible Then Continue For
            Texts.Add(CStr(text.GetValue(w)))
            w.DialogResult = answer
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Stop()
    End Sub

End Class

''' <summary>Mouse events and the suite's programs as the tests reach them.</summary>
Public Module Mouse_and_programs

    ''' <summary>Raises a control's mouse event (OnMouseClick, OnMouseDown, ...) as the mouse does.</summary>
    Public Sub RaiseMouse(ByVal c As Control, ByVal method As String, ByVal button As MouseButtons)
        RaiseEvent_(c, method, New MouseEventArgs(button, 1, 1, 1, 0))
    End Sub

    ''' <summary>The processes whose command line names this program of the suite.</summary>
    Public Function RunningPrograms(ByVal exe As String) As Integer()
        Dim found As New List(Of Integer)
        For Each folder In IO.Directory.GetDirectories("/proc")
            Dim pid As Integer
            If Not Integer.TryParse(IO.Path.GetFileName(folder), pid) OrElse pid = Process.GetCurrentProcess().Id Then Continue For
            Try
                If IO.File.ReadAllText(folder & "/cmdline").Contains(exe) Then found.Add(pid)
            Catch ex As Exception
            End Try
        Next
        Return found.ToArray()
    End Function

    ''' <summary>Waits up to ten seconds for a program of the suite to run.</summary>
    Public Function WaitForProgram(ByVal exe As String) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(10)
        While RunningPrograms(exe).Length = 0 AndAlso Date.Now < deadline
            Threading.Thread.Sleep(100)
        End While
        Return RunningPrograms(exe).Length > 0
    End Function

    ''' <summary>Runs the window in the program's own context as its start does and clicks its search, whose folder dialog
    ''' gets the folder. Once the scan runs, closes the window (Yes to a question), and tells whether the program then
    ''' ended by itself.</summary>
    Public Function EndsWhenClosedDuringScan(ByVal application As Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase, ByVal f As Form, ByVal search As Control, ByVal scanning As Func(Of Boolean), ByVal folder As String) As Boolean
        Dim timedOut As Boolean = False
        Using boxes As New MessageBoxes(DialogResult.Yes) With {.Folder = folder}, closer As New Timer With {.Interval = 20}, watchdog As New Timer With {.Interval = 30000}
            AddHandler closer.Tick, Sub()
                                        If scanning() Then closer.Stop() : f.Close()
                                    End Sub
            AddHandler watchdog.Tick, Sub()
                                          timedOut = True
                                          watchdog.Stop()
                                          application.ApplicationContext.MainForm = Nothing
                                          Windows.Forms.Application.ExitThread()
                                      End Sub
            f.BeginInvoke(New Action(Sub() ClickOn(search)))
            closer.Start()
            watchdog.Start()
            application.ApplicationContext.MainForm = f
            Windows.Forms.Application.Run(application.ApplicationContext)
        End Using
        Return Not timedOut
    End Function

    ''' <summary>Ends every program of the suite that a test started.</summary>
    Public Sub KillPrograms()
        For Each pid In RunningPrograms("Belrevik ")
            Try
                Process.GetProcessById(pid).Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub
End Module
