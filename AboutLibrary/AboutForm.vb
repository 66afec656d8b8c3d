Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' The about box: shows the title, product, version, copyright and description of the assembly
''' information that it is given.
''' </summary>
Public Class AboutForm
    Inherits Form

    ''' <summary>
    ''' Shows the assembly details it is handed in a fixed, centred dialog: the constructor lays out
    ''' a filling label above a bottom-docked OK button, and OnLoad fills the caption and the label
    ''' from AssemblyInfoProgect, so that property must be set before the form is shown.
    ''' </summary>
    Public Property AssemblyInfoProgect As AssemblyInfo

    Private ReadOnly LabelInfo As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12)}
    Private ReadOnly ButtonOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        ClientSize = New Size(360, 180)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(LabelInfo)
        Controls.Add(ButtonOK)
        AcceptButton = ButtonOK
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        With AssemblyInfoProgect
            Text = .Title
            LabelInfo.Text = String.Join(vbCrLf & vbCrLf, .ProductName, "Version " & .Version.ToString(), .Copyright, .Description)
        End With
        ' The base OnLoad runs after the texts are set, so Load handlers already see them.
        MyBase.OnLoad(e)
    End Sub
End Class
