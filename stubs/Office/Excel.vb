' Stand-in for Excel (Microsoft.Office.Interop.Excel): the few members that the add-in and its
' library call, on workbooks held by ClosedXML, which reads the .xlsm files and evaluates formulas.
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>The first sheet of the workbook opened or added last; Nothing when none is open.</summary>
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return If(Workbooks.Books.Count = 0, Nothing, New Worksheet(Workbooks.Books.Last().Worksheet(1)))
            End Get
        End Property
    End Class

    Public Class Workbooks
        Friend ReadOnly Books As New List(Of XLWorkbook)

        ''' <summary>Opens the file, taking "\" as a separator as Excel does.</summary>
        Public Function Open(fileName As String) As XLWorkbook
            Books.Add(New XLWorkbook(fileName.Replace("\"c, "/"c)))
            Return Books.Last()
        End Function

        Public Function Add() As XLWorkbook
            Books.Add(New XLWorkbook())
            Books.Last().AddWorksheet("Sheet1")
            Return Books.Last()
        End Function
    End Class

    Public Class Worksheet
        Public ReadOnly Sheet As IXLWorksheet

        Friend Sub New(sheet As IXLWorksheet)
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Cells(row As Integer, column As Integer) As Range
            Get
                Return New Range(Sheet.Cell(row, column).AsRange())
            End Get
        End Property

        Public ReadOnly Property Range(address As String) As Range
            Get
                Return New Range(Sheet.Range(address))
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly Cells As IXLRange

        Friend Sub New(cells As IXLRange)
            Me.Cells = cells
        End Sub

        Public Property Value As Object
            Get
                Dim first = Cells.FirstCell()
                Return If(first.IsEmpty(), Nothing, first.Value)
            End Get
            Set(value As Object)
                Cells.Value = value
            End Set
        End Property

        ''' <summary>A formula set on several cells moves its relative references row by row.</summary>
        Public Property Formula As String
            Get
                Dim first = Cells.FirstCell()
                Return If(first.HasFormula, "=" & first.FormulaA1, first.GetString())
            End Get
            Set(value As String)
                If Not value.StartsWith("=") Then
                    Cells.Value = value
                    Return
                End If
                Dim first = Cells.FirstCell()
                first.FormulaA1 = value.Substring(1)
                Cells.FormulaR1C1 = first.FormulaR1C1
            End Set
        End Property
    End Class

End Namespace
