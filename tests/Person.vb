Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Uses the add-in as a person would, joined as the host joins it.</summary>
Public Module Person

    ''' <summary>The add-in joined on a new Excel, with English chosen.</summary>
    Public Function Join() As RibbonBase
        Dim ribbon As RibbonBase = ExcelHost.Host.Join(New Microsoft.Office.Interop.Excel.Application)
        Dim languages = CType(ribbon.Control("cboxLanguage"), RibbonDropDown)
        languages.PerformSelect(languages.Items.FindIndex(Function(item) item.Tag.Name = "en"))
        Return ribbon
    End Function

    ''' <summary>
    ''' Does the work; the n-th dialog that opens gets the n-th answer typed into its fields, then
    ''' OK, and other forms are closed. Returns what each form showed: a message box its text, a
    ''' dialog its controls' texts joined by "|".
    ''' </summary>
    Public Function Shown(ByVal work As Action, ByVal ParamArray answers()() As String) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New List(Of Form)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each form In Application.OpenForms.Cast(Of Form).Except(seen).ToArray()
                        seen.Add(form)
                        Dim message = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        texts.Add(If(message IsNot Nothing, CStr(message.GetValue(form)), String.Join("|", form.Controls.Cast(Of Control).Select(Function(c) c.Text))))
                        Dim boxes = form.Controls.OfType(Of TextBox).ToArray()
                        If boxes.Length = 0 OrElse answers.Length = 0 Then
                            form.Close()
                            Continue For
                        End If
                        For i As Integer = 0 To boxes.Length - 1
                            boxes(i).Text = answers(0)(i)
                        Next
                        answers = answers.Skip(1).ToArray()
                        CType(form.AcceptButton, Button).PerformClick()
                    Next
                End Sub
            timer.Start()
            work()
        End Using
        Return texts
    End Function

    Public Function Click(ByVal ribbon As RibbonBase, ByVal name As String, ByVal ParamArray answers()() As String) As List(Of String)
        Return Shown(Sub() ribbon.Control(name).PerformClick(), answers)
    End Function

End Module
