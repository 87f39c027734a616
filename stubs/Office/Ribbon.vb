' Stand-in for Office's ribbon designer types (host program: plain stand-in, see README). The controls
' only hold what the add-in sets; ExcelHost shows them and raises their events through the Perform
' methods. As in Office, setting a property from code never raises an event.

Namespace Microsoft.Office.Core

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom = 0
        Office = 1
    End Enum

    Public Enum RibbonBoxStyle
        Horizontal = 0
        Vertical = 1
    End Enum

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonControl
        Inherits System.ComponentModel.Component

        Public Property Name As String
        Public Property Label As String
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property OfficeImageId As String
        Public Property ShowImage As Boolean
        Public Property Image As System.Drawing.Image
        Public Property ControlSize As Global.Microsoft.Office.Core.RibbonControlSize
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl

        Public ReadOnly Property ControlId As New RibbonControlId()
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonBox
        Inherits RibbonControl

        Public Property BoxStyle As RibbonBoxStyle
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonDropDownItem
        Public Property Label As String
        Public Property Image As System.Drawing.Image
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs())
        End Sub
    End Class

    ''' <summary>
    ''' In Office, clicking a check box flips Checked before Click is raised; this stub's
    ''' PerformClick, inherited from RibbonButton, raises Click and leaves Checked as it was, so
    ''' callers set Checked themselves first.
    ''' </summary>
    Public Class RibbonCheckBox
        Inherits RibbonButton

        Public Property Checked As Boolean
    End Class

    ''' <summary>
    ''' Office sets SelectedItem to the clicked item before raising Click; PerformClick here raises
    ''' Click and leaves SelectedItem as last assigned.
    ''' </summary>
    Public Class RibbonGallery
        Inherits RibbonButton

        Public ReadOnly Property Items As New List(Of RibbonDropDownItem)
        Public Property SelectedItem As RibbonDropDownItem
    End Class

    Public Class RibbonComboBox
        Inherits RibbonControl

        Public Property SizeString As String
        Public Property Text As String
        Public ReadOnly Property Items As New List(Of RibbonDropDownItem)

        Public Event TextChanged As EventHandler(Of RibbonControlEventArgs)

        Public Sub PerformTextChanged()
            RaiseEvent TextChanged(Me, New RibbonControlEventArgs())
        End Sub
    End Class

    Public Class RibbonFactory
        ''' <summary>Every ribbon made with this factory; each adds itself when it is constructed.</summary>
        Public ReadOnly Property Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonBox() As RibbonBox
            Return New RibbonBox()
        End Function

        Public Function CreateRibbonComboBox() As RibbonComboBox
            Return New RibbonComboBox()
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator()
        End Function

        Public Function CreateRibbonCheckBox() As RibbonCheckBox
            Return New RibbonCheckBox()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function

        Public Function CreateRibbonGallery() As RibbonGallery
            Return New RibbonGallery()
        End Function

        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem()
        End Function
    End Class

    Public Class RibbonBase
        Inherits System.ComponentModel.Component

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public Property Name As String
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        Public Event Load As EventHandler(Of RibbonUIEventArgs)

        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub
    End Class

    Public MustInherit Class RibbonCollectionBase
        Private ReadOnly factory As RibbonFactory

        Protected Sub New(factory As RibbonFactory)
            Me.factory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return factory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

End Namespace
