''' <summary>
''' Turns a '‰'-separated list of program names and a '|'-separated list of ids into one checkbox
''' row per distinct name, with a header label above them. The load handler first merges duplicate
''' names, so a name that appears several times keeps every matching id. It then builds the
''' controls. name_of_list, program, Program_id and image must be set before the control loads.
''' Names and ids are paired by position.
''' </summary>
Public Class Belrevik_list_cleaner

#Region " Variables "

    Public name_of_list As String
    Public program As String
    Public Program_id As String
    Public image As Bitmap

#End Region

#Region "                                                Functions                                              "
#Region " Events "

    Private Sub Belrevik_list_cleaner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            MyClass.AutoSize = True
            MyClass.DoubleBuffered = True
            Dim names() As String = program.Split("‰"c)
            Dim id() As String = Program_id.Split("|"c)
            ' Example: names a‰b‰a with ids 1|2|3 leave names a, b, Nothing and ids 1|3, 2,
            ' Nothing, so the first a owns both ids and the second is dropped.
            For q = 0 To names.Count - 1
                For k = 0 To names.Count - 1
                    If Not k = q Then
                        ' In VB an empty string equals Nothing, so empty names are neither merged
                        ' nor shown.
                        If Not names(q) = Nothing Then
                            If names(q) = names(k) Then
                                names(k) = Nothing
                                id(q) &= "|" & id(k)
                                id(k) = Nothing
                            End If
                        End If
                    End If
                Next
            Next

            For i = 0 To names.Count - 1
                If Not names(i) = Nothing Then
                    Dim checkbox As New belrevik_checkbox_program
                    Dim spacer As New Panel
                    spacer.Size = New Size(50, 10)
                    ' The checkbox receives every id merged under its name as a separate array
                    ' entry.
                    checkbox.i = id(i).Split("|"c)
                    checkbox.Size = New Size(50, 20)
                    checkbox.text_ = names(i)
                    ' With Top docking the last added control sits highest, so each spacer lands
                    ' above its checkbox and the header label added after the loop ends up at the
                    ' very top.
                    checkbox.Dock = DockStyle.Top
                    spacer.Dock = DockStyle.Top
                    MyClass.Controls.Add(checkbox)
                    MyClass.Controls.Add(spacer)
                End If
            Next
            Dim text_name As New Label
            text_name.Text = "      " & name_of_list
            text_name.Height = 30
            text_name.ImageAlign = ContentAlignment.BottomLeft
            text_name.Image = New Bitmap(image, 16, 16)
            text_name.TextAlign = ContentAlignment.BottomLeft
            text_name.Dock = DockStyle.Top
            MyClass.Controls.Add(text_name)
        Catch ex As Exception
            MsgBox("error program list load" & vbNewLine & ex.Message)
        End Try
    End Sub

#End Region
#End Region
End Class
