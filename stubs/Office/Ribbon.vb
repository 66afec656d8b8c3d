' Stand-in for the VSTO runtime's ribbon (Microsoft.Office.Tools.Ribbon): only the members that the
' add-in calls, plus what the host uses to find a control and raise Load, Click and SelectionChanged.
Imports System.ComponentModel
Imports System.Drawing

Namespace Microsoft.Office.Tools.Ribbon

    ''' <summary>
    ''' Plain classes with settable properties stand in for the ribbon; a control is found by name
    ''' through reflection on the ribbon's non-public instance properties, and Load, Click and
    ''' SelectionChanged are raised only by the Perform methods.
    ''' </summary>
    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControl
        Inherits Component
        Public Property Name As String
        Public Property Label As String
        Public Property Image As Image
        Public Property ShowImage As Boolean
        Public Property Visible As Boolean = True
        Public Property Tag As Object
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Items As New List(Of RibbonControl)
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>
        ''' These do nothing here, whereas in VSTO they suspend and resume the ribbon's layout
        ''' logic.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
        Public Sub PerformLayout()
        End Sub

        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly Property Groups As List(Of RibbonControl) = Items
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl
    End Class

    Public Class RibbonDropDownItem
        Inherits RibbonControl
    End Class

    Public Class RibbonDropDown
        Inherits RibbonControl
        Public Property SelectedItemIndex As Integer
        Public Event SelectionChanged(sender As Object, e As RibbonControlEventArgs)

        Public ReadOnly Property SelectedItem As RibbonControl
            Get
                Return Items(SelectedItemIndex)
            End Get
        End Property

        Public Sub PerformSelect(index As Integer)
            SelectedItemIndex = index
            RaiseEvent SelectionChanged(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu
        End Function
        Public Function CreateRibbonDropDown() As RibbonDropDown
            Return New RibbonDropDown
        End Function
        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem
        End Function
    End Class

    Public Class RibbonBase
        Inherits RibbonControl
        Public ReadOnly Property Factory As RibbonFactory
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As List(Of RibbonControl) = Items
        Public Event Load(sender As Object, e As RibbonUIEventArgs)

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        Public Function Control(name As String) As RibbonControl
            Return CType(Me.GetType().GetProperty(name, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).GetValue(Me), RibbonControl)
        End Function
    End Class

End Namespace
