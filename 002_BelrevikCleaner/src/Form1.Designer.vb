<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        registry_control = New PictureBox
        clear_control = New PictureBox
        side_panel = New Panel
        expand_arrow = New PictureBox
        progress_bar_belrevik = New progress_bar
        file_menu = New ContextMenuStrip
        registry_menu = New ContextMenuStrip
        panel_file_clean = New Panel
        settings_button = New belrevik_setting
        share_panel = New Panel
        vk_1 = New Bitmap(Application.StartupPath & "/images/vk.png")
        vk_2 = New Bitmap(Application.StartupPath & "/images/vk_move.png")
        G_plus_1 = New Bitmap(Application.StartupPath & "/images/Google plus.png")
        G_plus_2 = New Bitmap(Application.StartupPath & "/images/Google plus_move.png")
        facebook_1 = New Bitmap(Application.StartupPath & "/images/facebook.png")
        facebook_2 = New Bitmap(Application.StartupPath & "/images/facebook_move.png")
        vk_icon = New PictureBox
        g_plus_icon = New PictureBox
        facebook_icon = New PictureBox
        registry_search_button = New belrevik_button
        registry_clean_button = New belrevik_button
        button_up = New Belrevik_up
        panel_reg_control = New Panel
        ListView_1 = New ListView
        file_clean_button = New belrevik_button
        file_search_button = New belrevik_button
        back_image = New Bitmap(Application.StartupPath & "/images/red.png")
        belrevik_reg_file = "Belrevik Registry Editor Version 1.00"
        ' One check box a category ("$" line) of the registry base and one flag a row of the files base.
        category_checked = New Boolean(IO.File.ReadAllLines(Application.StartupPath & "\belrevik registry base.mfrb").Count(Function(l) l.StartsWith("$")) - 1) {}
        program_list_boolean = New Boolean(IO.File.ReadAllLines(Application.StartupPath & "\belrevik files base.mrf").Length - 1) {}
        AddHandler Load, AddressOf Form1_Load
        AddHandler MouseDown, AddressOf Form1_MouseDown
        AddHandler MouseMove, AddressOf Form1_MouseMove
        AddHandler MouseUp, AddressOf Form1_MouseUp
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(10, 460)
        Me.Label1.Name = "Label1"
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(900, 500)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Belrevik Cleaner"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
