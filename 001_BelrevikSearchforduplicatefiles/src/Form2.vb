Option Explicit On
Imports Microsoft.Win32

''' <summary>
''' The settings window: shows and saves the values that Form1 reads under its registry key. Saving also hands
''' the scan's values to Form1, so the next scan uses them; the others take effect at the next start.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Full path that starts with the hive name, as Registry.GetValue and SetValue need; both
    ''' handlers read and write every setting under this one key.
    ''' </summary>
    Private Const key As String = "HKEY_CURRENT_USER\Software\belrevik\Belrevik Search for duplicate files"
    ''' <summary>The divisors of the size column, in the order of the unit names (Form1's language lines 20-22).</summary>
    Private ReadOnly units As Integer() = {1, 1024, 1024 * 1024}

    Friend WithEvents TextBox1 As New TextBox
    ''' <summary>
    ''' Rounding digits run from 0 to 10; a stored Round value outside that range makes the
    ''' assignment in the Load handler throw.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As New NumericUpDown With {.Maximum = 10}
    Friend WithEvents ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents CheckBox1 As New CheckBox
    Friend WithEvents CheckBox2 As New CheckBox
    Friend WithEvents CheckBox3 As New CheckBox
    Friend WithEvents CheckBox4 As New CheckBox
    Friend WithEvents NumericUpDown2 As New NumericUpDown With {.Maximum = Long.MaxValue}
    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 290)
        ' Enter runs the save handler and Escape runs the plain close.
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim language() As String = Form1.language_files
        Text = language(34)
        add_row(language(35), TextBox1, 12)
        add_row(language(36), NumericUpDown1, 42)
        add_row(language(37), ComboBox1, 72)
        add_row(language(42), NumericUpDown2, 102)
        Dim boxes As CheckBox() = {CheckBox1, CheckBox2, CheckBox3, CheckBox4}
        For i As Integer = 0 To 3
            boxes(i).Text = language(38 + i)
            ' The boxes land at y 135, 160, 185 and 210, below the last field row at 102.
            boxes(i).SetBounds(12, 135 + i * 25, 396, 22)
            Controls.Add(boxes(i))
        Next
        Button1.Text = language(43)
        Button2.Text = language(44)
        Button1.SetBounds(252, 255, 75, 23)
        Button2.SetBounds(333, 255, 75, 23)
        Controls.AddRange(New Control() {Button1, Button2})
        ' The items must exist before SelectedIndex is set below, or that assignment throws.
        ComboBox1.Items.AddRange(New Object() {language(20).Trim, language(21).Trim, language(22).Trim})

        ' GetValue returns Nothing when the key itself is missing and returns the default only
        ' when the value is missing, so If covers both first-run cases.
        TextBox1.Text = If(Registry.GetValue(key, "Filter", "*.*"), "*.*")
        NumericUpDown1.Value = If(Registry.GetValue(key, "Round", 2), 2)
        ' The stored Size is a divisor, mapped back to its position: 1048576 gives index 2, while
        ' an unlisted value such as 512 gives -1, which is raised to 0.
        ComboBox1.SelectedIndex = Math.Max(0, Array.IndexOf(units, CInt(If(Registry.GetValue(key, "Size", 1024), 1024))))
        NumericUpDown2.Value = If(Registry.GetValue(key, "Size file max", 4 * 1024), 4 * 1024)
        ' A missing value reads as 0 or Nothing, neither of which equals 1, so the box starts
        ' cleared.
        CheckBox1.Checked = Registry.GetValue(key, "Only the same name", 0) = 1
        CheckBox2.Checked = Registry.GetValue(key, "Only the same format", 0) = 1
        CheckBox3.Checked = Registry.GetValue(key, "Mark duplicate files", 0) = 1
        CheckBox4.Checked = Registry.GetValue(key, "Show error md5", 0) = 1
    End Sub

    Private Sub add_row(ByVal caption As String, ByVal field As Control, ByVal top As Integer)
        Dim label As New Label With {.Text = caption, .AutoSize = False}
        ' The label sits 3 pixels lower than its 20-pixel field so the texts line up; labels span
        ' x 12 to 232 and fields 240 to 408.
        label.SetBounds(12, top + 3, 220, 20)
        field.SetBounds(240, top, 168, 20)
        Controls.AddRange(New Control() {label, field})
    End Sub

    ' Сохранение настроек
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' DropDownList and the Load assignment keep SelectedIndex in 0 to 2, so this lookup stays
        ' within units.
        Dim size As Integer = units(ComboBox1.SelectedIndex)
        Registry.SetValue(key, "Filter", TextBox1.Text, RegistryValueKind.String)
        Registry.SetValue(key, "Round", CInt(NumericUpDown1.Value), RegistryValueKind.DWord)
        Registry.SetValue(key, "Size", size, RegistryValueKind.DWord)
        Registry.SetValue(key, "Size file max", CLng(NumericUpDown2.Value), RegistryValueKind.QWord)
        Registry.SetValue(key, "Only the same name", If(CheckBox1.Checked, 1, 0), RegistryValueKind.DWord)
        Registry.SetValue(key, "Only the same format", If(CheckBox2.Checked, 1, 0), RegistryValueKind.DWord)
        Registry.SetValue(key, "Mark duplicate files", If(CheckBox3.Checked, 1, 0), RegistryValueKind.DWord)
        Registry.SetValue(key, "Show error md5", If(CheckBox4.Checked, 1, 0), RegistryValueKind.DWord)

        ' The filter text is split at each ";" into patterns: "*.txt;*.doc" gives two, and a
        ' trailing ";" adds an empty pattern.
        Form1.filters = TextBox1.Text.Split(";")
        Form1.round_digits = NumericUpDown1.Value
        Form1.size_divisor = size
        ' Unlike the trimmed combo items, this uses the raw language line, prefixed with a space.
        Form1.size_unit = " " & Form1.language_files(20 + ComboBox1.SelectedIndex)
        Form1.only_the_same_name = CheckBox1.Checked
        Form1.only_the_same_format = CheckBox2.Checked
        Form1.file_size = NumericUpDown2.Value
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Nothing is written, so edits made in the window are dropped.
        Close()
    End Sub
End Class
