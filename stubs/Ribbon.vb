' Stand-in for the Office ribbon runtime. RibbonBase is no Component, so that the add-in's
' unqualified Events names the store's class, not Component.Events.
Imports System.ComponentModel

Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonComponent
        Public Property Name As String
        Public Property Label As String

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonBase
        Inherits RibbonComponent
        Implements IComponent
        Public ReadOnly Property Factory As RibbonFactory
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public ReadOnly Property OfficeMenu As New RibbonGroup
        Public Property Site As ISite Implements IComponent.Site
        ''' <summary>
        ''' Nothing in this stub raises Disposed, while a Component raises it when it is disposed.
        ''' </summary>
        Public Event Disposed As EventHandler Implements IComponent.Disposed

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
        End Sub

        Protected Overridable Sub Dispose(disposing As Boolean)
        End Sub
    End Class

    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public ReadOnly Property Items As New List(Of RibbonComponent)
    End Class

    Public Class RibbonSeparator
        Inherits RibbonComponent
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonButton
        Inherits RibbonComponent
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public Property Image As Drawing.Image
        Public Property ShowImage As Boolean
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    ''' <summary>
    ''' Here RibbonFactory is a class that callers create with New; in VSTO it is an interface.
    ''' </summary>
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

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular
        RibbonControlSizeLarge
    End Enum
End Namespace
