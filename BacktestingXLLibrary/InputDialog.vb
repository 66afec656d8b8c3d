Imports System.Drawing
Imports System.Windows.Forms

''' <summary>A dialog of labelled text fields with OK and Cancel, for the manager's commands.</summary>
Friend Class InputDialog
    Inherits Form

    ''' <summary>
    ''' Builds one label and one text box for each pair of strings, stacked 55 pixels apart, then
    ''' puts OK and Cancel on the row below and sizes the form to fit; Ask shows it modally and
    ''' reads the boxes back in the order they were added.
    ''' </summary>
    Private ReadOnly Boxes As New List(Of TextBox)

    ''' <param name="fields">Each field's label, then its text.</param>
    Friend Sub New(ByVal title As String, ByVal ok As String, ByVal cancel As String, ByVal ParamArray fields() As String)
        Text = title
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        Dim top As Integer = 10
        ' fields are read in pairs, label then starting text.
        For i As Integer = 0 To fields.Length - 1 Step 2
            Controls.Add(New Label With {.Text = fields(i), .Left = 10, .Top = top, .Width = 400})
            Boxes.Add(New TextBox With {.Text = fields(i + 1), .Left = 10, .Top = top + 22, .Width = 400})
            top += 55
        Next
        Controls.AddRange(Boxes.ToArray())
        ' Enter presses OK and Escape presses Cancel; each button closes the modal dialog through
        ' its DialogResult.
        AcceptButton = AddButton(ok, DialogResult.OK, 250, top)
        CancelButton = AddButton(cancel, DialogResult.Cancel, 335, top)
        ' Example: two fields end with top = 120, so the buttons sit at 120 and the client area is
        ' 155 high.
        ClientSize = New Size(420, top + 35)
    End Sub

    Private Function AddButton(ByVal caption As String, ByVal result As DialogResult, ByVal left As Integer, ByVal top As Integer) As Button
        Dim button As New Button With {.Text = caption, .DialogResult = result, .Left = left, .Top = top, .Width = 75}
        Controls.Add(button)
        Return button
    End Function

    ''' <returns>The fields' texts after OK; Nothing after Cancel.</returns>
    Friend Function Ask() As String()
        ' Closing by the title bar also returns Cancel, so it gives Nothing too.
        If ShowDialog() <> DialogResult.OK Then Return Nothing
        Return Boxes.Select(Function(box) box.Text).ToArray()
    End Function
End Class
