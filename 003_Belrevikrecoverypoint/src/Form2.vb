Option Explicit On
Imports Microsoft.Win32

''' <summary>
''' The settings window: the description, restore point type and event type of the points made from now on, saved
''' under the program's registry key and handed to Form1.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When the key is missing, GetValue returns Nothing, and the If calls in Load fall back to the
    ''' same defaults.
    ''' </summary>
    Private Const key As String = "HKEY_CURRENT_USER\Software\belrevik\Belrevik recovery point"
    ''' <summary>The restore point types that Form1.point_type_name names, with their language lines.</summary>
    Private ReadOnly point_types As Integer() = {0, 1, 12, 11, 18}
    Private ReadOnly point_type_lines As Integer() = {66, 67, 68, 69, 70}
    ''' <summary>The event types that Form1.event_type_name names, with their language lines.</summary>
    Private ReadOnly event_types As Integer() = {100, 101}
    Private ReadOnly event_type_lines As Integer() = {72, 73}

    Friend WithEvents TextBox1 As New TextBox
    ''' <summary>
    ''' DropDownList stops the user from typing free text. Once Load sets SelectedIndex, the index
    ''' always names an entry of the parallel arrays.
    ''' </summary>
    Friend WithEvents ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents ComboBox2 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 140)
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim language() As String = Form1.language
        Text = language(74)
        Dim fields As Control() = {TextBox1, ComboBox1, ComboBox2}
        For i As Integer = 0 To 2
            Dim label As New Label With {.Text = language(75 + i)}
            label.SetBounds(12, 15 + i * 30, 160, 20)
            fields(i).SetBounds(180, 12 + i * 30, 228, 20)
            Controls.AddRange(New Control() {label, fields(i)})
        Next
        Button1.Text = language(78)
        Button2.Text = language(79)
        Button1.SetBounds(252, 105, 75, 23)
        Button2.SetBounds(333, 105, 75, 23)
        Controls.AddRange(New Control() {Button1, Button2})
        For Each line In point_type_lines
            ComboBox1.Items.Add(language(line))
        Next
        For Each line In event_type_lines
            ComboBox2.Items.Add(language(line))
        Next

        TextBox1.Text = If(Registry.GetValue(key, "Description", "Belrevik recovery point"), "Belrevik recovery point")
        ' The stored text, for example "12", is converted by CInt and found at index 2. A missing
        ' value gives 18, which is index 4. A value not in the list gives -1, which Math.Max turns
        ' into 0, the first entry.
        ComboBox1.SelectedIndex = Math.Max(0, Array.IndexOf(point_types, CInt(If(Registry.GetValue(key, "Restore Point Type", 18), 18))))
        ComboBox2.SelectedIndex = Math.Max(0, Array.IndexOf(event_types, CInt(If(Registry.GetValue(key, "Event Type", 100), 100))))
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The integer is kept as decimal text and saved as a string value, which Load converts
        ' back with CInt.
        Dim point_type As String = point_types(ComboBox1.SelectedIndex)
        Dim event_type As String = event_types(ComboBox2.SelectedIndex)
        Registry.SetValue(key, "Description", TextBox1.Text, RegistryValueKind.String)
        Registry.SetValue(key, "Restore Point Type", point_type, RegistryValueKind.String)
        Registry.SetValue(key, "Event Type", event_type, RegistryValueKind.String)
        ' Form1's fields are set directly, so the next point uses the new settings without reading
        ' the registry again.
        Form1.point_description = TextBox1.Text
        Form1.RestorePointType = point_type
        Form1.EventType = event_type
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
