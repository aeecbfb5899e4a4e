' Builds a status panel on load from three checks: whether any Windows system restore point
' exists, and how long ago the cleaner and the damaged-shortcut search last ran, read as
' day.month.year text from the current user's registry key. The checks run in a fixed order and
' share their results through the *_ok flags, the two date strings and state_image, which the Load
' handler reads afterwards. When every check passes, one centred message is shown. Otherwise each
' failed check adds a red label and a link that starts the matching tool from the application
' folder. Pressing and dragging on the panel moves Form1 rather than the panel itself.
Partial Public Class Belrevik_state
    Dim cleaner_ok As Boolean = True
    Dim shortcuts_ok As Boolean = True
    Dim restore_point_ok As Boolean = True
    ''' <summary>
    ''' Text shown after Form1.lang(15): either the last-run date rebuilt from the registry value,
    ''' or Form1.lang(19) when that value is missing or unreadable.
    ''' </summary>
    Dim cleaner_date As String
    Dim shortcuts_date As String
    Dim image_ok As Bitmap
    Dim image_error As Bitmap
    Dim image_warning As Bitmap
    ''' <summary>
    ''' Worst severity found so far: 0 means none, 1 a warning (a tool last ran more than 7 days
    ''' ago), 2 an error (registry value missing or malformed); restore point results never change
    ''' it.
    ''' </summary>
    Dim state_image As UInt16 = 0
    Private mouseOffset As Point
    ''' <summary>
    ''' Set only by a left-button press and cleared on mouse up; MouseMove moves Form1 only while it
    ''' is True.
    ''' </summary>
    Private isMouseDown As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' MouseDown is attached here rather than with Handles; the MouseMove and MouseUp handlers
        ' below complete the drag.
        AddHandler Me.MouseDown, AddressOf Belrevik_state_MouseDown
    End Sub

    ''' <summary>
    ''' Loads the three status images, runs the checks, lays out either one success message or a
    ''' stacked list of problems, then picks the picture from state_image.
    ''' </summary>
    Private Sub Belrevik_state_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        image_ok = New Bitmap(Application.StartupPath & "/images/display_ok.png")
        image_warning = New Bitmap(Application.StartupPath & "/images/display_warning.png")
        image_error = New Bitmap(Application.StartupPath & "/images/display_error.png")
        ' Double buffering reduces flicker when the panel repaints.
        Me.DoubleBuffered = True

        ' check_shortcuts runs last; its state_image value overwrites the cleaner's, except that
        ' its warning leaves the cleaner's error in place.
        load_restore_points()
        check_cleaner()
        check_shortcuts()
        ' All three flags start True, so only a failed check clears one; restore_point_ok must be
        ' tested here because it has no effect on state_image.
        If cleaner_ok = True And restore_point_ok = True And shortcuts_ok = True Then
            Me.PictureBox1.Image = image_ok
            Dim label_ok As New Label
            label_ok.Text = Form1.lang(11)
            label_ok.AutoSize = True
            label_ok.ForeColor = Color.White
            label_ok.Font = New System.Drawing.Font(label_ok.Font.FontFamily, 15, FontStyle.Bold, GraphicsUnit.Pixel)
            ' X sits 10 pixels right of the picture; Y subtracts half the label height from half
            ' the panel height to centre the label vertically.
            label_ok.Location = New Point(Me.PictureBox1.Width + 10, (Me.Height / (2) - label_ok.Height / (2)))
            Me.Controls.Add(label_ok)
        Else
            ' local_point is the running position for the problem list: it starts 10 pixels down
            ' and moves lower after each control, so blocks stack in the order restore point,
            ' cleaner, shortcuts. With both the restore point and cleaner checks failing, the
            ' restore label sits at y 10, its link at 25, the cleaner label at 55, its link at 85,
            ' and a shortcuts label would come at 115.
            Dim local_point As New Point(Me.PictureBox1.Width + 10, 10)
            If Not restore_point_ok = True Then
                Dim label_restore_point = New Label
                label_restore_point.Text = Form1.lang(12)
                label_restore_point.Location = local_point
                label_restore_point.Font = New System.Drawing.Font(label_restore_point.Font.FontFamily, 11, FontStyle.Bold, GraphicsUnit.Pixel)
                label_restore_point.AutoSize = True
                label_restore_point.ForeColor = Color.Red
                Me.Controls.Add(label_restore_point)
                ' No line break is added to the restore point text, so its link sits only 15
                ' pixels lower; the cleaner and shortcut labels add a second line and step 30.
                local_point = New Point(local_point.X(), local_point.Y() + 15)
                Dim link_restore_point As New LinkLabel
                link_restore_point.Text = Form1.lang(13)
                link_restore_point.Location = local_point
                link_restore_point.AutoSize = True
                link_restore_point.Font = New System.Drawing.Font(label_restore_point.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Pixel)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                ' The target methods take no parameters; Visual Basic's relaxed delegate
                ' conversion still lets them handle MouseClick.
                AddHandler link_restore_point.MouseClick, AddressOf Me.start_recovery_point
                Me.Controls.Add(link_restore_point)
            End If
            If Not cleaner_ok = True Then
                Dim label_cleaner = New Label
                ' Chr(13) & Chr(10) puts the date on a second line.
                label_cleaner.Text = Form1.lang(14) & Chr(13) & Chr(10) & Form1.lang(15) & " " & cleaner_date
                label_cleaner.Font = New System.Drawing.Font(label_cleaner.Font.FontFamily, 11, FontStyle.Bold, GraphicsUnit.Pixel)
                label_cleaner.Location = local_point
                label_cleaner.AutoSize = True
                label_cleaner.ForeColor = Color.Red
                Me.Controls.Add(label_cleaner)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                Dim link_cleaner = New LinkLabel
                link_cleaner.Text = Form1.lang(16)
                link_cleaner.Location = local_point
                link_cleaner.AutoSize = True
                link_cleaner.Font = New System.Drawing.Font(label_cleaner.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Pixel)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                AddHandler link_cleaner.MouseClick, AddressOf Me.start_belrevik_cleaner
                Me.Controls.Add(link_cleaner)
            End If
            If Not shortcuts_ok = True Then
                Dim label_shortcuts = New Label
                label_shortcuts.AutoSize = True
                label_shortcuts.ForeColor = Color.Red
                label_shortcuts.Text = Form1.lang(17) & Chr(13) & Chr(10) & Form1.lang(15) & " " & shortcuts_date
                label_shortcuts.Location = local_point
                label_shortcuts.Font = New System.Drawing.Font(label_shortcuts.Font.FontFamily, 11, FontStyle.Bold, GraphicsUnit.Pixel)
                Me.Controls.Add(label_shortcuts)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                Dim link_shortcuts = New LinkLabel
                link_shortcuts.Text = Form1.lang(18)
                link_shortcuts.Location = local_point
                link_shortcuts.AutoSize = True
                link_shortcuts.Font = New System.Drawing.Font(label_shortcuts.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Pixel)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                AddHandler link_shortcuts.MouseClick, AddressOf Me.start_damaged_shortcuts
                Me.Controls.Add(link_shortcuts)
            End If
        End If
        ' Runs after both branches, so a warning or error image replaces image_ok; with
        ' state_image at 0 the picture is left as it was.
        If state_image = 1 Then Me.PictureBox1.Image = image_warning
        If state_image = 2 Then Me.PictureBox1.Image = image_error
    End Sub
    ''' <summary>
    ''' Each launcher starts a helper executable from the application's folder. If the start throws,
    ''' for example because the file is absent, the exception text is shown in a critical message
    ''' box and nothing else changes.
    ''' </summary>
    Private Sub start_recovery_point()
        Try
            Process.Start(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Belrevik recovery point.exe")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub start_belrevik_cleaner()
        Try
            Process.Start(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Belrevik Cleaner.exe")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub start_damaged_shortcuts()
        Try
            Process.Start(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Belrevik Search for damaged shortcuts.exe")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Queries WMI's SystemRestore class in root/default. restore_point_ok is cleared when no
    ''' instance is enumerated, or when any step throws, such as when WMI or the class is
    ''' unavailable.
    ''' </summary>
    Private Sub load_restore_points()
        Try
            Dim locator As Object = GetObject("winmgmts:root/default")
            Dim restore_points As Object = locator.InstancesOf("SystemRestore")
            ' Starts with 101 slots (upper bound 100) and grows one slot at a time after that.
            Dim sequence_numbers(100) As Integer
            Dim count As UInt16 = 0
            For Each restore_point In restore_points
                ' When count passes the upper bound, ReDim Preserve makes count the new upper
                ' bound so the write below fits. For example, the 102nd point arrives with count
                ' 101 and grows the array to 102 slots.
                If count > sequence_numbers.GetUpperBound(0) Then ReDim Preserve sequence_numbers(count)
                sequence_numbers(count) = restore_point.SequenceNumber
                count += 1
            Next
            ' With no instances count is 0, so the upper bound is -1 and the array is empty, which
            ' clears restore_point_ok.
            Dim found_points(count - 1) As UInt16
            For i As UInt16 = 0 To found_points.Count - 1
                found_points(i) = sequence_numbers(i)
            Next
            ' The result depends only on whether any sequence number was collected.
            If found_points.Count < 1 Then restore_point_ok = False


        Catch ex As Exception
            restore_point_ok = False
        End Try

    End Sub
    ''' <summary>
    ''' A missing value, or text that does not give three numeric dot-separated parts, is an error
    ''' (state_image 2). A valid date more than 7 days old is a warning (state_image 1). A recent
    ''' date leaves every flag unchanged.
    ''' </summary>
    Private Sub check_cleaner()

        ' GetValue returns the supplied default, Nothing, when the value name is absent, and
        ' Nothing when the key itself does not exist.
        Dim last_run As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Cleaner", Nothing)
        If last_run = Nothing Then
            state_image = 2
            cleaner_date = Form1.lang(19)
            cleaner_ok = False
            Exit Sub
        End If
        ' At least three parts are needed; any beyond the third are ignored, both in the check and
        ' in the displayed date.
        Dim date_parts() As String = last_run.Split(".")
        If date_parts.Count > 2 Then
            ' And evaluates all three IsNumeric calls; a non-numeric part counts as an error, not
            ' as a stale date.
            If IsNumeric(date_parts(0)) And IsNumeric(date_parts(1)) And IsNumeric(date_parts(2)) Then
                cleaner_date = date_parts(0) & "." & date_parts(1) & "." & date_parts(2)
                ' Parts are passed as year, month, day. Older than 7 days gives a warning;
                ' otherwise cleaner_ok stays True.
                If minimum_time(New Date(date_parts(2), date_parts(1), date_parts(0)), 7) Then
                    cleaner_ok = False
                    state_image = 1
                    Exit Sub
                End If
            Else
                cleaner_ok = False
                cleaner_date = Form1.lang(19)
                state_image = 2
                Exit Sub
            End If
        Else
            cleaner_date = Form1.lang(19)

            cleaner_ok = False
            state_image = 2
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' Returns True when more than the given number of days lie between date_ and the current UTC
    ''' time, counted by DateDiff in days. With a limit of 7, a run 8 days ago gives True and one
    ''' exactly 7 days ago gives False.
    ''' </summary>
    Private Function minimum_time(ByVal date_ As Date, ByVal максимальное_количество_дней As UInt16) As Boolean
        If DateDiff(DateInterval.DayOfYear, date_, Date.UtcNow) > максимальное_количество_дней Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub check_shortcuts()
        ' Same rules as check_cleaner, applied to the shortcut tool's registry value.
        Dim last_run As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Search for damaged shortcuts", Nothing)
        If last_run = Nothing Then
            shortcuts_date = Form1.lang(19)
            state_image = 2
            shortcuts_ok = False
            Exit Sub
        End If
        Dim date_parts() As String = last_run.Split(".")
        If date_parts.Count > 2 Then
            If IsNumeric(date_parts(0)) And IsNumeric(date_parts(1)) And IsNumeric(date_parts(2)) Then
                shortcuts_date = date_parts(0) & "." & date_parts(1) & "." & date_parts(2)
                If minimum_time(New Date(date_parts(2), date_parts(1), date_parts(0)), 7) Then
                    shortcuts_ok = False
                    If state_image = 0 Then state_image = 1
                    Exit Sub
                End If
            Else
                shortcuts_ok = False
                shortcuts_date = Form1.lang(19)
                state_image = 2
                Exit Sub
            End If

        Else
            shortcuts_date = Form1.lang(19)
            shortcuts_ok = False
            state_image = 2
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Pressing the left button on the panel starts dragging Form1: mouseOffset keeps the window's place
    ''' relative to the cursor.
    ''' </summary>
    Private Sub Belrevik_state_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' Works in screen coordinates from MousePosition and Form1's location, so the offset
            ' is normally negative: the window's top-left lies up and left of the cursor.
            mouseOffset = New Point(Form1.Location.X - MousePosition.X, Form1.Location.Y - MousePosition.Y)
            isMouseDown = True
        End If
    End Sub

    Private Sub Belrevik_state_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If isMouseDown Then
            Dim mousePos As Point
            mousePos = MousePosition
            ' Adding the stored offset to the current cursor keeps the same point of Form1 under
            ' the cursor. For example, offset (-200, -50) with the cursor at (600, 400) puts Form1
            ' at (400, 350).
            mousePos.Offset(mouseOffset.X, mouseOffset.Y)
            Form1.Location = mousePos
        End If
    End Sub

    Private Sub Belrevik_state_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Releasing any button ends the drag, even though only the left button starts one.
        isMouseDown = False
    End Sub
End Class
