' Lists, creates, counts and deletes Windows System Restore points through the WMI SystemRestore
' class in root/default and the SRRemoveRestorePoint export. Form1_Load first reads the UI
' language file and the restore-point settings from the registry. With a command-line switch it
' then runs one operation and exits. Otherwise it builds the menus and fills ListView_1, and
' selection changes drive the delete entries. Every user-visible string comes from the language
' array by fixed index, so everything here depends on Form1_Load having read that file.
Imports System.Management
Imports Microsoft.WindowsAPICodePack.Taskbar

Public Class Form1
    ''' <summary>
    ''' Created in code and docked into Panel1 on load; emptied and refilled by recovery_point_list
    ''' on F5 and after a point is created from the menu.
    ''' </summary>
    Public ListView_1 As New ListView
    ''' <summary>
    ''' One shared item, reused on every selection change instead of being recreated, so its handler
    ''' must be managed by hand in select_listview.
    ''' </summary>
    Private delete_item As New ToolStripMenuItem
    ''' <summary>
    ''' Read from the registry in Form1_Load and copied into the CreateRestorePoint parameters by
    ''' both create methods.
    ''' </summary>
    Public point_description, RestorePointType, EventType As String
    Private context_menu As New ContextMenuStrip
    ''' <summary>
    ''' Lines of the loaded language file; the form uses indices 50 to 73, so line n+1 of the file
    ''' is language(n).
    ''' </summary>
    Public language() As String
    Private language_folder As String = "Ru-ru"

    ''' <summary>
    ''' Called with a restore point's SequenceNumber; it returns 0 on success. remove_point drops the
    ''' status; the switches report a failure.
    ''' </summary>
    Public Declare Function SRRemoveRestorePoint Lib "Srclient.dll" (ByVal index As Integer) As Integer

    ''' <summary>
    ''' The UInt16 index widens to the Integer parameter, so sequence numbers above 65535 cannot be
    ''' passed through here.
    ''' </summary>
    Public Sub remove_point(ByVal index As UInt16)
        SRRemoveRestorePoint(index)
    End Sub

    Public Sub select_listview()
        ' MenuStrip1 gets two items on load, so a third one is the delete item from an earlier
        ' selection; removing it first leaves at most one copy on the strip.
        If MenuStrip1.Items.Count = 3 Then MenuStrip1.Items.RemoveAt(2)
        Dim ListViewSelected = ListView_1.SelectedIndices
        If ListViewSelected.Count <> 0 Then
            ' Selecting three rows, for example, gives the text language(50) & " (3)".
            If ListViewSelected.Count = 1 Then delete_item.Text = language(50) Else delete_item.Text = language(50) & " (" & ListViewSelected.Count & ")"
            MenuStrip1.Items.Add(delete_item)
            ' This runs on every selection change, so detaching first keeps exactly one Click
            ' handler on the shared item; without it click_menu would fire once per earlier
            ' selection.
            RemoveHandler delete_item.Click, AddressOf click_menu
            AddHandler delete_item.Click, AddressOf click_menu
        End If
    End Sub


    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            ' Columns are cleared as well because recovery_point_list adds its five headers on
            ' every call.
            ListView_1.Columns.Clear()
            ListView_1.Items.Clear()
            recovery_point_list(ListView_1)
        End If
    End Sub


    Public Sub show_about()
        AboutBox1.Show()
        AboutBox1.Focus()
    End Sub

    Public Sub exit_application()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Collects the sequence numbers in enumeration order and removes all but the last one. With
    ''' points 5, 6 and 7, points 5 and 6 are removed and 7 is kept. The first nonzero status stops
    ''' the loop, and points already removed stay removed.
    ''' </summary>
    Public Sub del_old_point()
        Try
            Dim objWMIService = GetObject("winmgmts:root/default")
            Dim objRestorePoints = objWMIService.InstancesOf("SystemRestore")
            ' Starts with room for 101 sequence numbers and grows for more.
            Dim resultsListCurrent(100) As Integer
            Dim j As UInt16 = 0
            'Выборка точек востановления
            For Each objRestorePoint In objRestorePoints
                ' Grows the array by one element each time j passes the current upper bound,
                ' keeping the values already stored.
                If j > resultsListCurrent.GetUpperBound(0) Then ReDim Preserve resultsListCurrent(j)
                resultsListCurrent(j) = objRestorePoint.SequenceNumber
                j += 1
            Next
            'Формирование массива
            Dim resultsList(j - 1) As UInt16
            Dim i As Integer
            For i = 0 To resultsList.Count - 1
                resultsList(i) = resultsListCurrent(i)
            Next i
            ' With zero or one point nothing is removed, yet the success message below still
            ' shows.
            If resultsList.Count > 1 Then
                Dim tops As UInt16
                ' Stopping at Count - 2 is what leaves the last enumerated point in place.
                For tops = 0 To resultsList.Count() - 2
                    Dim status As Integer = SRRemoveRestorePoint(resultsList(tops))
                    ' Turns the status code into a Win32Exception so the catch block shows the
                    ' system's error text.
                    If status <> 0 Then Throw New ComponentModel.Win32Exception(status)
                Next
            End If
            MsgBox(language(51), MsgBoxStyle.Information)
        Catch err As Exception
            MsgBox(err.Message & vbCrLf & "Error removing restore points 0x3", MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Removes every enumerated point. The first nonzero status is thrown and ends the loop,
    ''' leaving the earlier removals done.
    ''' </summary>
    Public Sub del_all_point()
        Try
            Dim objWMIService = GetObject("winmgmts:root/default")
            Dim objRestorePoints = objWMIService.InstancesOf("SystemRestore")
            For Each objRestorePoint In objRestorePoints
                Dim status As Integer = SRRemoveRestorePoint(objRestorePoint.SequenceNumber)
                If status <> 0 Then Throw New ComponentModel.Win32Exception(status)
            Next
            MsgBox(language(52), MsgBoxStyle.Information)
        Catch err As Exception
            MsgBox(err.Message & vbCrLf & "Error removing restore points 0x3", MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Builds the same sequence-number array as del_old_point only to show its length, which equals
    ''' j; with no points it shows 0.
    ''' </summary>
    Public Sub count_point()
        Try
            Dim objWMIService = GetObject("winmgmts:root/default")
            Dim objRestorePoints = objWMIService.InstancesOf("SystemRestore")
            Dim resultsListCurrent(100) As Integer
            Dim j As UInt16 = 0
            'Выборка точек востановления
            For Each objRestorePoint In objRestorePoints
                If j > resultsListCurrent.GetUpperBound(0) Then ReDim Preserve resultsListCurrent(j)
                resultsListCurrent(j) = objRestorePoint.SequenceNumber
                j += 1
            Next
            'Формирование массива
            Dim resultsList(j - 1) As UInt16
            Dim i As Integer
            For i = 0 To resultsList.Count - 1
                resultsList(i) = resultsListCurrent(i)
            Next i
            MsgBox(resultsList.Count, MsgBoxStyle.Information)

        Catch err As Exception
            MsgBox(err.Message & vbCrLf & "Error loading point count 0x2", MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub


    Public Sub show_setting()
        Form2.Show()
        Form2.Focus()
    End Sub


    Public Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Загрузка настроек
        Try
            ' "en-EN" when the key or the value is missing; the result names the subfolder under
            ' "language".
            language_folder = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik", "language", "en-EN"), "en-EN")
            ' The path is StartupPath\language\<language_folder>\msfdf.lng, and each line of it
            ' becomes one array element.
            language = System.IO.File.ReadAllLines(Application.StartupPath & "\language\" & language_folder & "\msfdf.lng")
            point_description = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik recovery point", "Description", "Belrevik recovery point"), "Belrevik recovery point")
            ' Stored as strings and passed unchanged to CreateRestorePoint; 18 matches a case in
            ' point_type_name and 100 one in event_type_name.
            RestorePointType = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik recovery point", "Restore Point Type", 18), 18)
            EventType = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik recovery point", "Event Type", 100), 100)
        Catch err As Exception
            MsgBox(err.Message & vbCrLf & "Error loading settings 0x1", MsgBoxStyle.Critical)
            Me.Close()
        End Try
        ' Only the first argument is checked. An unknown switch runs nothing, but the application
        ' still exits without showing the menus.
        If My.Application.CommandLineArgs.Count > 0 Then
            Select Case My.Application.CommandLineArgs(0)
                Case "/new_point"
                    create_point()
                Case "/del_all_point"
                    del_all_point()
                Case "/del_old_point"
                    del_old_point()
                Case "/count"
                    count_point()
            End Select
            exit_application()
        Else
            Try
                'Создание меню
                Dim SettingsStrip As New ToolStripMenuItem With {.Text = language(53)}
                Dim SettingsItem As New ToolStripMenuItem With {.Text = language(54)}
                AddHandler SettingsItem.Click, AddressOf show_setting
                SettingsStrip.DropDownItems.Add(SettingsItem)
                Dim AboutItem As New ToolStripMenuItem With {.Text = language(55)}
                AddHandler AboutItem.Click, AddressOf show_about
                SettingsStrip.DropDownItems.Add(AboutItem)
                Dim ExitItem As New ToolStripMenuItem With {.Text = language(56)}
                SettingsStrip.DropDownItems.Add(ExitItem)
                AddHandler ExitItem.Click, AddressOf exit_application
                SettingsStrip.DropDownItems.Add(ExitItem)
                MenuStrip1.Items.Add(SettingsStrip)
                Dim CreateItem As New ToolStripMenuItem With {.Text = language(57)}
                MenuStrip1.Items.Add(CreateItem)
                AddHandler CreateItem.Click, AddressOf create_point_from_menu
                'Форма вывода точек
                recovery_point_list(ListView_1)
                With ListView_1
                    .HeaderStyle = ColumnHeaderStyle.Clickable
                    .FullRowSelect = True
                    .GridLines = True
                    .HideSelection = False
                    .MultiSelect = False
                    .View = View.Details
                    .Dock = DockStyle.Fill
                    .ContextMenuStrip = context_menu
                    .MultiSelect = True
                End With
                ' ItemSelectionChanged fires once for each item whose state changes, so
                ' select_listview also runs for each deselection.
                AddHandler ListView_1.ItemSelectionChanged, AddressOf select_listview
                AddHandler context_menu.Opening, AddressOf load_menu

                Panel1.Controls.Add(ListView_1)
            Catch err As Exception
                MsgBox(err.Message & vbCrLf & "Error loading settings 0x1", MsgBoxStyle.Critical)
                Me.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' The context menu is rebuilt on every opening, so its text shows the current selection count.
    ''' A new item with a single handler is made each time; with nothing selected the text reads
    ''' language(50) &amp; " (0)".
    ''' </summary>
    Public Sub load_menu()
        context_menu.Items.Clear()
        Dim ListViewSelected = ListView_1.SelectedIndices
        Dim delete_context_item As New ToolStripMenuItem
        If ListViewSelected.Count = 1 Then delete_context_item.Text = language(50) Else delete_context_item.Text = language(50) & " (" & ListViewSelected.Count & ")"
        AddHandler delete_context_item.Click, AddressOf click_menu
        context_menu.Items.Add(delete_context_item)
    End Sub

    ''' <summary>
    ''' Only shows Dialog1 with the language(58) text; no restore point is removed here.
    ''' </summary>
    Public Sub click_menu()
        Dialog1.Label1.Text = language(58)
        Dialog1.Show()
    End Sub

    ''' <summary>
    ''' Shows indeterminate taskbar progress and the Dialog1 notice while the point is created, then
    ''' clears ListView_1 and reloads it from WMI.
    ''' </summary>
    Public Sub create_point_from_menu()
        Try
            If TaskbarManager.IsPlatformSupported Then
                TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.Indeterminate, Me.Handle)
                TaskbarManager.Instance.SetApplicationIdForSpecificWindow(Me.Handle, TaskbarManager.Instance.ApplicationId)
            End If
            Dialog1.Label1.Text = language(59)
            Dialog1.Show()
            ' Binds to the SystemRestore class on the local root/default namespace;
            ' GetMethodParameters returns the input object that gets filled before InvokeMethod.
            Dim oScope As New ManagementScope("\\localhost\root\default")
            Dim oPath As New ManagementPath("SystemRestore")
            Dim oOptions As New ObjectGetOptions
            Dim oProcess As New ManagementClass(oScope, oPath, oOptions)
            Dim oInParams As ManagementBaseObject = oProcess.GetMethodParameters("CreateRestorePoint")
            oInParams("Description") = point_description
            oInParams("RestorePointType") = RestorePointType
            oInParams("EventType") = EventType
            Dim oOutParams As ManagementBaseObject = oProcess.InvokeMethod("CreateRestorePoint", oInParams, Nothing)

            ListView_1.Columns.Clear()
            ListView_1.Items.Clear()
            System.Threading.Thread.Sleep(5000)
            Dialog1.Close()
            If TaskbarManager.IsPlatformSupported Then TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.NoProgress)
            For i As Integer = 0 To 1000000
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
            Next
            recovery_point_list(ListView_1)
        Catch err As Exception
            MsgBox(err.Message & vbCrLf & "Error creating restore points 0x4", MsgBoxStyle.OkOnly)
            Me.Close()
        End Try
    End Sub

    Public Sub create_point()
        Try
            Dialog1.Label1.Text = language(59)
            Dialog1.Show()
            Dim oScope As New ManagementScope("\\localhost\root\default")
            Dim oPath As New ManagementPath("SystemRestore")
            Dim oOptions As New ObjectGetOptions
            Dim oProcess As New ManagementClass(oScope, oPath, oOptions)
            Dim oInParams As ManagementBaseObject = oProcess.GetMethodParameters("CreateRestorePoint")
            oInParams("Description") = point_description
            oInParams("RestorePointType") = RestorePointType
            oInParams("EventType") = EventType
            Dim oOutParams As ManagementBaseObject = oProcess.InvokeMethod("CreateRestorePoint", oInParams, Nothing)
            ' A nonzero ReturnValue becomes a Win32Exception carrying that code, which the catch
            ' below shows before closing the form.
            If oOutParams("ReturnValue") <> 0 Then Throw New ComponentModel.Win32Exception(CInt(oOutParams("ReturnValue")))
            Dialog1.Close()
            MsgBox(language(60), MsgBoxStyle.Information)
        Catch err As Exception
            MsgBox(err.Message & vbCrLf & "Error creating restore points 0x4", MsgBoxStyle.OkOnly)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds five column headers, then one row per point with its sequence number, description,
    ''' formatted creation time, type name and event name. GetObject and InstancesOf run outside the
    ''' Try, so their errors reach the caller.
    ''' </summary>
    Public Sub recovery_point_list(ByVal list_view As ListView)
        Dim objWMIService = GetObject("winmgmts:root/default")
        Dim objRestorePoints = objWMIService.InstancesOf("SystemRestore")
        list_view.Columns.Add(language(61))
        list_view.Columns.Add(language(62))
        list_view.Columns.Add(language(63))
        list_view.Columns.Add(language(64))
        list_view.Columns.Add(language(65))
        Try
            For Each objRestorePoint In objRestorePoints
                Dim arr(4) As String
                arr(0) = objRestorePoint.SequenceNumber
                arr(1) = objRestorePoint.Description
                arr(2) = point_time(objRestorePoint.CreationTime)
                arr(3) = Me.point_type_name(objRestorePoint.RestorePointType)
                arr(4) = Me.event_type_name(objRestorePoint.EventType)
                list_view.Items.Add(New ListViewItem(arr))
                ' Lets the form process pending messages after each row while a long list loads.
                Application.DoEvents()
                'По всем точкам востановления
            Next
        Catch err As Exception
            MsgBox(err.Message & vbCrLf & "Error loading restore points 0x5", MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub
    Private Function point_time(ByVal str As String) As String
        ' Comparing a String to Nothing with = is also True for an empty string, so both return
        ' Nothing.
        If str = Nothing Then
            Return Nothing
        Else
            ' The string is read by position: chars 0-3 year, 4-5 month, 6-7 day, 8-9 hour, 10-11
            ' minutes, 12-13 seconds, giving "dd.MM.yyyy H:mm:ss". A string shorter than 14
            ' characters throws here.
            ' The moment is moved 4 hours on, date included, so 22:00 on the 14th shows as 2:00 on
            ' the 15th.
            str = Date.ParseExact(str.Substring(0, 14), "yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture).AddHours(4).ToString("yyyyMMddHHmmss")
            Dim hour As Integer = CInt(CStr(str.Chars(8)) & str.Chars(9))
            Return (str.Chars(6) & str.Chars(7) & "." & str.Chars(4) & str.Chars(5) & "." & str.Chars(0) & str.Chars(1) & str.Chars(2) & str.Chars(3) & " " & hour.ToString & ":" & str.Chars(10) & str.Chars(11) & ":" & str.Chars(12) & str.Chars(13))
        End If
    End Function
    ''' <summary>
    ''' Maps the RestorePointType code to a display string. Code 13 returns fixed English text, and
    ''' any code not listed returns language(71).
    ''' </summary>
    Private Function point_type_name(ByVal code As UInt16) As Object
        Select Case code
            Case 0
                Return language(66)
            Case 1
                Return language(67)
            Case 13
                Return "An application needs to delete the restore point it created. For example, an application would use this flag when a user cancels an installation."
            Case 12
                Return language(68)
            Case 11
                Return language(69)
            Case 18
                Return language(70)
            Case Else
                Return language(71)
        End Select
    End Function
    ''' <summary>
    ''' Maps the EventType code to a language line; codes 101 and 103 share language(73), and any
    ''' other code shows an empty cell.
    ''' </summary>
    Private Function event_type_name(ByVal code As UInt16) As Object
        Select Case code
            Case 100
                Return language(72)
            Case 103
                Return language(73)
            Case 101
                Return language(73)
            Case Else
                Return ""
        End Select
    End Function
End Class
