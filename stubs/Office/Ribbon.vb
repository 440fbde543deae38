' Stand-ins for what Office and the VSTO runtime give an add-in (Microsoft.Office.Core,
' Microsoft.Office.Tools with its ribbon and its Excel factory), which need Office itself: the
' ribbon's objects hold what the designer sets, and the host shows them and raises their clicks.
Imports System.ComponentModel

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    Public Interface IRibbonUI
    End Interface
End Namespace

Namespace Microsoft.Office.Tools
    ''' <summary>The add-in's base class; the host raises Startup once the add-in is loaded.</summary>
    Public MustInherit Class AddInBase
        Public Event Startup As EventHandler

        Public Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Excel
    ''' <summary>What Globals.Factory stands for: the source of the ribbon's factory.</summary>
    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function
    End Class

    Public MustInherit Class RibbonComponent
        Public Property Name As String
        Public Property Label As String
        Public Property KeyTip As String
        Public Property Visible As Boolean = True

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public ReadOnly Property Items As New List(Of RibbonComponent)
    End Class

    Public Delegate Sub RibbonControlEventHandler(sender As Object, e As RibbonControlEventArgs)

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonComponent

        Public Sub New(control As RibbonComponent)
            Me.Control = control
        End Sub
    End Class

    Public Class RibbonButton
        Inherits RibbonComponent
        Public Property ControlSize As Core.RibbonControlSize
        Public Property Image As Drawing.Image
        Public Property OfficeImageId As String
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property ShowImage As Boolean
        Public Event Click As RibbonControlEventHandler

        ''' <summary>Raises Click as a click on the ribbon does.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    ''' <summary>A ribbon: its tabs, built by the designer through Factory.</summary>
    Public MustInherit Class RibbonBase
        Inherits Component
        Public ReadOnly Property Factory As RibbonFactory
        Public Property Name As String
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        Protected Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
    End Class
End Namespace
