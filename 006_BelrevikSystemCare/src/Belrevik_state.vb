Partial Public Class Belrevik_state
    ''' <summary>
    ''' Each flag starts True and only a failed check below clears it, so all three True means the
    ''' OK picture.
    ''' </summary>
    Dim belrevik_clea As Boolean = True
    Dim belrevik_sfds As Boolean = True
    Dim belrevik_rec As Boolean = True
    Dim Tim_belrevik_cle As String
    Dim Tim_belrevik_sfds As String
    Dim imade_ok As Bitmap
    Dim imade_error As Bitmap
    Dim imade_warning As Bitmap
    ''' <summary>
    ''' 0 keeps the picture chosen in Load, 1 switches to the warning image and 2 to the error
    ''' image.
    ''' </summary>
    Dim State_Imae As UInt16 = 0
    Private mouseOffset As Point
    Private isMouseDown As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' MouseMove and MouseUp below share isMouseDown and mouseOffset with this handler to drag
        ' Form1.
        AddHandler Me.MouseDown, AddressOf Belrevik_state_MouseDown
    End Sub

    Private Sub Belrevik_state_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Images come from the images folder beside the executable; the Bitmap constructor throws
        ' if a file is missing.
        imade_ok = New Bitmap(Application.StartupPath & "/images/display_ok.png")
        imade_warning = New Bitmap(Application.StartupPath & "/images/display_warning.png")
        imade_error = New Bitmap(Application.StartupPath & "/images/display_error.png")
        Me.DoubleBuffered = True

        ' belrevik_sdfs_exe runs last; its State_Imae value overwrites the cleaner's, except that
        ' its warning leaves the cleaner's error in place.
        load_RP()
        belrevik_cleaner_exe()
        belrevik_sdfs_exe()
        If belrevik_clea = True And belrevik_rec = True And belrevik_sfds = True Then
            Me.PictureBox1.Image = imade_ok
            Dim label_ok As New Label
            label_ok.Text = Form1.lang(11)
            label_ok.AutoSize = True
            label_ok.ForeColor = Color.White
            label_ok.Font = New System.Drawing.Font(label_ok.Font.FontFamily, 15, FontStyle.Bold, GraphicsUnit.Pixel)
            label_ok.Location = New Point(Me.PictureBox1.Width + 10, (Me.Height / (2) - label_ok.Height / (2)))
            Me.Controls.Add(label_ok)
        Else
            ' Entries stack downward from y 10: a one-line label adds 15, a two-line label adds
            ' 30, and each link adds 30.
            Dim local_point As New Point(Me.PictureBox1.Width + 10, 10)
            If Not belrevik_rec = True Then
                Dim lable_belrevik_RP = New Label
                lable_belrevik_RP.Text = Form1.lang(12)
                lable_belrevik_RP.Location = local_point
                lable_belrevik_RP.Font = New System.Drawing.Font(lable_belrevik_RP.Font.FontFamily, 11, FontStyle.Bold, GraphicsUnit.Pixel)
                lable_belrevik_RP.AutoSize = True
                lable_belrevik_RP.ForeColor = Color.Red
                Me.Controls.Add(lable_belrevik_RP)
                local_point = New Point(local_point.X(), local_point.Y() + 15)
                Dim link_RP As New LinkLabel
                link_RP.Text = Form1.lang(13)
                link_RP.Location = local_point
                link_RP.AutoSize = True
                link_RP.Font = New System.Drawing.Font(lable_belrevik_RP.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Pixel)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                ' A parameterless sub is accepted as a MouseClick handler through relaxed delegate
                ' conversion.
                AddHandler link_RP.MouseClick, AddressOf Me.start_belrevik_RP
                Me.Controls.Add(link_RP)
            End If
            If Not belrevik_clea = True Then
                Dim lable_belrevik_Cl = New Label
                lable_belrevik_Cl.Text = Form1.lang(14) & Chr(13) & Chr(10) & Form1.lang(15) & " " & Tim_belrevik_cle
                lable_belrevik_Cl.Font = New System.Drawing.Font(lable_belrevik_Cl.Font.FontFamily, 11, FontStyle.Bold, GraphicsUnit.Pixel)
                lable_belrevik_Cl.Location = local_point
                lable_belrevik_Cl.AutoSize = True
                lable_belrevik_Cl.ForeColor = Color.Red
                Me.Controls.Add(lable_belrevik_Cl)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                Dim Link_belrevik_Cl = New LinkLabel
                Link_belrevik_Cl.Text = Form1.lang(16)
                Link_belrevik_Cl.Location = local_point
                Link_belrevik_Cl.AutoSize = True
                Link_belrevik_Cl.Font = New System.Drawing.Font(lable_belrevik_Cl.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Pixel)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                AddHandler Link_belrevik_Cl.MouseClick, AddressOf Me.start_belrevik_cleaner
                Me.Controls.Add(Link_belrevik_Cl)
            End If
            If Not belrevik_sfds = True Then
                Dim lable_belrevik_sdfs = New Label
                lable_belrevik_sdfs.AutoSize = True
                lable_belrevik_sdfs.ForeColor = Color.Red
                lable_belrevik_sdfs.Text = Form1.lang(17) & Chr(13) & Chr(10) & Form1.lang(15) & " " & Tim_belrevik_sfds
                lable_belrevik_sdfs.Location = local_point
                lable_belrevik_sdfs.Font = New System.Drawing.Font(lable_belrevik_sdfs.Font.FontFamily, 11, FontStyle.Bold, GraphicsUnit.Pixel)
                Me.Controls.Add(lable_belrevik_sdfs)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                Dim link_belrevik_sdfs = New LinkLabel
                link_belrevik_sdfs.Text = Form1.lang(18)
                link_belrevik_sdfs.Location = local_point
                link_belrevik_sdfs.AutoSize = True
                link_belrevik_sdfs.Font = New System.Drawing.Font(lable_belrevik_sdfs.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Pixel)
                local_point = New Point(local_point.X(), local_point.Y() + 30)
                AddHandler link_belrevik_sdfs.MouseClick, AddressOf Me.strat_mdfs
                Me.Controls.Add(link_belrevik_sdfs)
            End If
        End If
        ' Applied after the branch above, so a warning or error picture replaces the OK image.
        If State_Imae = 1 Then Me.PictureBox1.Image = imade_warning
        If State_Imae = 2 Then Me.PictureBox1.Image = imade_error
    End Sub
    Private Sub start_belrevik_RP()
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
    Private Sub strat_mdfs()
        Try
            Process.Start(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Belrevik Search for damaged shortcuts.exe")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Any failure reaching WMI or reading SystemRestore counts as no restore point.
    ''' </summary>
    Private Sub load_RP()
        Try
            Dim locator As Object = GetObject("winmgmts:root/default")
            Dim WMI_RP As Object = locator.InstancesOf("SystemRestore")
            Dim chislo_RP(100) As Integer
            Dim sdv As UInt16 = 0
            For Each RP_LOCAL In WMI_RP
                If sdv > chislo_RP.GetUpperBound(0) Then ReDim Preserve chislo_RP(sdv)
                chislo_RP(sdv) = RP_LOCAL.SequenceNumber
                sdv += 1
            Next
            ' With no instances sdv is 0, so the upper bound is -1 and the array is empty, which
            ' clears belrevik_rec.
            Dim chislo_PR_OK(sdv - 1) As UInt16
            For sd As UInt16 = 0 To chislo_PR_OK.Count - 1
                chislo_PR_OK(sd) = chislo_RP(sd)
            Next
            If chislo_PR_OK.Count < 1 Then belrevik_rec = False


        Catch ex As Exception
            belrevik_rec = False
        End Try

    End Sub
    Private Sub belrevik_cleaner_exe()

        ' GetValue returns Nothing when the key or value is absent; an empty string also compares
        ' equal to Nothing here.
        Dim otvet As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Cleaner", Nothing)
        If otvet = Nothing Then
            State_Imae = 2
            Tim_belrevik_cle = Form1.lang(19)
            belrevik_clea = False
            Exit Sub
        End If
        ' The value is read as day.month.year; fewer than three parts or a non-numeric part is
        ' handled like a missing value.
        Dim splitst_otvet() As String = otvet.Split(".")
        If splitst_otvet.Count > 2 Then
            If IsNumeric(splitst_otvet(0)) And IsNumeric(splitst_otvet(1)) And IsNumeric(splitst_otvet(2)) Then
                Tim_belrevik_cle = splitst_otvet(0) & "." & splitst_otvet(1) & "." & splitst_otvet(2)
                ' Parts are passed as year, month, day. Older than 7 days gives a warning;
                ' otherwise belrevik_clea stays True.
                If minimum_time(New Date(splitst_otvet(2), splitst_otvet(1), splitst_otvet(0)), 7) Then
                    belrevik_clea = False
                    State_Imae = 1
                    Exit Sub
                End If
            Else
                belrevik_clea = False
                Tim_belrevik_cle = Form1.lang(19)
                State_Imae = 2
                Exit Sub
            End If
        Else
            Tim_belrevik_cle = Form1.lang(19)

            belrevik_clea = False
            State_Imae = 2
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' True only when more than the given number of days has passed: with 7, an age of 8 days
    ''' returns True and 7 days returns False.
    ''' </summary>
    Private Function minimum_time(ByVal date_ As Date, ByVal максимальное_количество_дней As UInt16) As Boolean
        If DateDiff(DateInterval.DayOfYear, date_, Date.UtcNow) > максимальное_количество_дней Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub belrevik_sdfs_exe()
        ' Same rules as belrevik_cleaner_exe, applied to the shortcut tool's registry value.
        Dim otvet As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik\Belrevik System Care", "Belrevik Search for damaged shortcuts", Nothing)
        If otvet = Nothing Then
            Tim_belrevik_sfds = Form1.lang(19)
            State_Imae = 2
            belrevik_sfds = False
            Exit Sub
        End If
        Dim splitst_otvet() As String = otvet.Split(".")
        If splitst_otvet.Count > 2 Then
            If IsNumeric(splitst_otvet(0)) And IsNumeric(splitst_otvet(1)) And IsNumeric(splitst_otvet(2)) Then
                Tim_belrevik_sfds = splitst_otvet(0) & "." & splitst_otvet(1) & "." & splitst_otvet(2)
                If minimum_time(New Date(splitst_otvet(2), splitst_otvet(1), splitst_otvet(0)), 7) Then
                    belrevik_sfds = False
                    If State_Imae = 0 Then State_Imae = 1
                    Exit Sub
                End If
            Else
                belrevik_sfds = False
                Tim_belrevik_sfds = Form1.lang(19)
                State_Imae = 2
                Exit Sub
            End If

        Else
            Tim_belrevik_sfds = Form1.lang(19)
            belrevik_sfds = False
            State_Imae = 2
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Pressing the left button on the panel starts dragging Form1: mouseOffset keeps the window's place
    ''' relative to the cursor.
    ''' </summary>
    Private Sub Belrevik_state_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            mouseOffset = New Point(Form1.Location.X - MousePosition.X, Form1.Location.Y - MousePosition.Y)
            isMouseDown = True
        End If
    End Sub

    ''' <summary>
    ''' While the button is held, Form1 follows the screen cursor shifted by mouseOffset.
    ''' </summary>
    Private Sub Belrevik_state_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If isMouseDown Then
            Dim mousePos As Point
            mousePos = MousePosition
            mousePos.Offset(mouseOffset.X, mouseOffset.Y)
            Form1.Location = mousePos
        End If
    End Sub

    Private Sub Belrevik_state_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        isMouseDown = False
    End Sub
End Class
