Option Explicit On

''' <summary>
''' The main window: the status panel, one tile a tool of the suite and the new-version link.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>The texts of MSC.lng, one a line.</summary>
    Public lang() As String
    ''' <summary>
    ''' Belrevik_state1 and NewVerControl1 are created in Form1_Load, not in New, so they stay
    ''' Nothing until Load has run.
    ''' </summary>
    Friend WithEvents Belrevik_state1 As Belrevik_state
    Friend WithEvents NewVerControl1 As NewVerControl
    ''' <summary>
    ''' One Program tile per row of the tools table, in that order; each tile is also added to
    ''' Controls.
    ''' </summary>
    Friend programs As New List(Of Program)

    ''' <summary>
    ''' New sets only the window frame. Reading the registry, the language file and the images
    ''' happens in Form1_Load, inside its Try.
    ''' </summary>
    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(619, 420)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' GetValue returns the default "en-EN" when the value is missing. The If(...) also
            ' covers the Nothing that GetValue returns when the belrevik key itself does not
            ' exist.
            Dim language_folder As String = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\belrevik", "language", "en-EN"), "en-EN")
            lang = IO.File.ReadAllLines(Application.StartupPath & "\language\" & language_folder & "\MSC.lng")
            Text = lang(0)
            BackgroundImage = New Bitmap(Application.StartupPath & "/images/Belrevik System Care form.png")
            Belrevik_state1 = New Belrevik_state With {.Location = New Point(0, 0), .BackColor = Color.Transparent}
            Controls.Add(Belrevik_state1)
            ' Tile name line, image and executable of each tool.
            Dim tools(,) As String = {{1, "clear.png", "Belrevik Cleaner.exe"}, {2, "turn.png", "Belrevik recovery point.exe"},
                {3, "Del.png", "Belrevik Search for damaged shortcuts.exe"}, {4, "Del2.png", "Belrevik Search for duplicate files.exe"},
                {5, "red.png", "Belrevik Search for empty folders.exe"}}
            ' Tiles fill two columns 300 pixels apart, in rows 40 pixels apart from y 215. For
            ' example, i = 3 gives (20 + 1*300, 215 + 1*40) = (320, 255), and i = 4 starts a third
            ' row at (20, 295).
            For i As Integer = 0 To tools.GetUpperBound(0)
                ' tools(i, 0) is text such as "1", converted implicitly to the index into lang.
                Dim tile As New Program With {.Program_name = lang(tools(i, 0)),
                    .Program_image = New Bitmap(Application.StartupPath & "/images/" & tools(i, 1)),
                    .Program_link = Application.StartupPath & IO.Path.DirectorySeparatorChar & tools(i, 2),
                    .Location = New Point(20 + (i Mod 2) * 300, 215 + (i \ 2) * 40)}
                programs.Add(tile)
                Controls.Add(tile)
            Next
            NewVerControl1 = New NewVerControl With {.Size = New Size(120, 20), .Location = New Point(489, 390)}
            Controls.Add(NewVerControl1)
        Catch ex As Exception
            ' Any failure here shows the message with code 0x1 and closes the form: a missing file
            ' or image, or a language file with fewer than six lines.
            MsgBox(ex.Message & vbNewLine & "Error loading settings 0x1", MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub
End Class
